/*
 * View model for an uncollected balance listing. It holds a date range, a customer code range and
 * a delay in days, and Search passes them to UncollectedBalanceSummaries.Create to fill Summaries.
 * Print asks for confirmation and then previews a report built from the rows the grid currently
 * lets through. The two code search commands open a customer lookup through the Livet messenger
 * and copy the chosen code back into the range. IsWorking gates every command, and Initialize sets
 * the default conditions.
 */
namespace Belmeren.Mivetia.Sales {
    using Infragistics.Windows.DataPresenter;
    using Livet.Commands;
    using Livet.Messaging;
    using Livet.Messaging.Windows;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Linq;
    using System.Threading.Tasks;
    using System.Windows;
    using Belmeren.dss.Business;
    using Belmeren.dss.Forms2;
    using Belmeren.Mivetia.Reports;
    using Belmeren.Mivetia.Windows;
    using Belmeren.Tools.Presentation;
    using Belmeren.Tools.Presentation.Windows;

    /// <summary>
    /// 未収金一覧
    /// </summary>
    public class UncollectedBalanceSummaryViewModel : BaseViewModel {

        #region Private Field

        /// <summary>開始得意先コード</summary>
        private string _BeginCustomerCode;

        /// <summary>開始年月日</summary>
        private DateTime _BeginDate;

        /// <summary>遅延日数</summary>
        private int _Delay;

        /// <summary>終了得意先コード</summary>
        private string _EndCustomerCode;

        /// <summary>終了年月日</summary>
        private DateTime _EndDate;

        /// <summary>
        /// Typed as IEnumerable: the constructor stores an empty ObservableCollection, and each
        /// search replaces it with whatever Create returns.
        /// </summary>
        private IEnumerable<UncollectedBalanceSummary> _Summaries;

        /// <summary>検索</summary>
        private ViewModelCommand _SearchCommand;

        /// <summary>印刷</summary>
        private ViewModelCommand _PrintCommand;

        /// <summary>得意先コード検索コマンド</summary>
        private ViewModelCommand _SearchBeginCodeCommand;

        /// <summary>得意先コード検索コマンド</summary>
        private ViewModelCommand _SearchEndCodeCommand;
        #endregion

        /// <summary>コンストラクタ</summary>
        public UncollectedBalanceSummaryViewModel() {
            Summaries = new ObservableCollection<UncollectedBalanceSummary>();
        }

        #region Properties

        /// <summary>開始得意先コード</summary>
        public string BeginCustomerCode {
            get {
                return _BeginCustomerCode;
            }
            set {
                if (_BeginCustomerCode == value) {
                    return;
                }
                _BeginCustomerCode = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>開始年月日</summary>
        public DateTime BeginDate {
            get {
                return _BeginDate;
            }
            set {
                if (_BeginDate == value) {
                    return;
                }
                // Unlike the date setters in the schedule view model, the value keeps its time of
                // day, and the comparison with EndDate includes the time.
                _BeginDate = value;
                _errors["BeginDate"] = null;
                _errors["EndDate"] = null;
                // A begin date strictly later than the end date records the error on BeginDate
                // only; equal values are accepted.
                if (_BeginDate > _EndDate) {
                    _errors["BeginDate"] = "開始日が終了日以後に設定されてます。";
                } else if (!string.IsNullOrEmpty(base["EndDate"])) {
                    EndDate = EndDate;
                }
                RaiseCanExecuteChanged();
                RaisePropertyChanged();
                RaisePropertyChanged("EndDate");
            }
        }

        /// <summary>遅延日数</summary>
        public int Delay {
            get {
                return _Delay;
            }
            set {
                if (_Delay == value) {
                    return;
                }
                // No range check is made, so zero or a negative number of days is stored as given.
                _Delay = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>終了得意先コード</summary>
        public string EndCustomerCode {
            get {
                return _EndCustomerCode;
            }
            set {
                if (_EndCustomerCode == value) {
                    return;
                }
                _EndCustomerCode = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>終了年月日</summary>
        public DateTime EndDate {
            get {
                return _EndDate;
            }
            set {
                if (_EndDate == value) {
                    return;
                }
                _EndDate = value;
                _errors["BeginDate"] = null;
                _errors["EndDate"] = null;
                if (_BeginDate > _EndDate) {
                    // Mirrors the BeginDate rule: an end date earlier than the begin date puts the
                    // error on EndDate alone.
                    _errors["EndDate"] = "終了日が開始日以前に設定されてます。";
                } else if (!string.IsNullOrEmpty(base["BeginDate"])) {
                    BeginDate = BeginDate;
                }
                RaiseCanExecuteChanged();
                RaisePropertyChanged("BeginDate");
                RaisePropertyChanged();
            }
        }

        /// <summary>検索結果</summary>
        public IEnumerable<UncollectedBalanceSummary> Summaries {
            get {
                return _Summaries;
            }
            set {
                // Compares references, so assigning a different collection with the same rows
                // still raises PropertyChanged.
                if (_Summaries == value) {
                    return;
                }
                _Summaries = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region Commands

        #region SearchCommand
        /// <summary>検索</summary>
        public ViewModelCommand SearchCommand {
            get {
                if (_SearchCommand == null) {
                    _SearchCommand = new ViewModelCommand(Search, CanSearch);
                }
                return _SearchCommand;
            }
        }

        #region CanSearch
        public bool CanSearch() {
            // Only a running load blocks searching; a date range error recorded in _errors does
            // not.
            return !IsWorking;
        }
        #endregion

        #region Search
        public async void Search() {
            IsWorking = true;
            try {
                await Task.Run(() => {
                    Application.Current.Dispatcher.Invoke(() => {
                        // The query runs through the dispatcher on the UI thread. An exception is
                        // shown to the user below, and IsWorking is still reset in finally.
                        Summaries = UncollectedBalanceSummaries.Create(BeginDate, EndDate, BeginCustomerCode,
                            EndCustomerCode, Delay);
                    });
                });
            }
            catch (Exception ex) {
                // Every exception is caught and shown with its stack trace as the detail text.
                // Summaries keeps its previous value, because the assignment never completed.
                MessageWindow.Show("検索処理時にエラーが発生しました。", "未収金一覧", ex.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally {
                IsWorking = false;
            }
        }
        #endregion
        #endregion

        #region PrintCommand
        /// <summary>印刷</summary>
        public ViewModelCommand PrintCommand {
            get {
                if (_PrintCommand == null) {
                    _PrintCommand = new ViewModelCommand(Print, CanPrint);
                }
                return _PrintCommand;
            }
        }

        #region CanPrint
        /// <summary>
        /// The same checks, in the same order, as the grid command guard in the schedule view
        /// model: a grid filter that hides every row also disables printing.
        /// </summary>
        private bool CanPrint() {
            if (IsWorking) {// ロード中は不許可
                return false;
            }
            if (DataPresenter == null) {// グリッド未展開は不許可
                return false;
            }
            if (!DataPresenter.Records.Any()) {// 検索前は不許可
                return false;
            }
            if (!DataPresenter.GetFilteredInItems<UncollectedBalanceSummary>().Any()) {// 検索結果が０件は不許可
                return false;
            }
            return true;
        }
        #endregion

        #region Print
        private void Print() {
            var customerMessage = new ConfirmationMessage("印刷します。よろしいですか?"
                , "未収金一覧", MessageBoxImage.None, MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
            // Raise returns after the dialog closes. A null response, for example when no dialog
            // answered, is treated the same as No.
            Messenger.Raise(customerMessage);
            if (customerMessage.Response == null || !(bool)customerMessage.Response) {
                return;
            }

            try {
                // The filtered rows are copied into a list once, so the report works on a fixed
                // snapshot.
                var summaries = DataPresenter.GetFilteredInItems<UncollectedBalanceSummary>().ToList();

                // The report takes the end date and the delay in days as text for its header. It
                // prints only the rows the grid filters let through.
                using(var dataSource = new UncollectedBalanceSummaryReport(EndDate.ToString("yyyy/MM/dd"), Delay.ToString(), summaries)) {
                    // PrintPreview runs inside the using block, so the report is disposed only
                    // after the preview returns.
                    ReportWindow.PrintPreview(dataSource, "未収金一覧発行", OperatorInfo, false);
                }
            }
            catch (Exception ex) {
                MessageWindow.Show("印刷処理時にエラーが発生しました。", "未収金一覧", ex.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        #endregion
        #endregion

        #region SearchBeginCodeCommand
        /// <summary>得意先コード検索コマンド</summary>
        public ViewModelCommand SearchBeginCodeCommand {
            get {
                if (_SearchBeginCodeCommand == null) {
                    _SearchBeginCodeCommand = new ViewModelCommand(SearchBeginCode, CanSearchBeginCode);
                }
                return _SearchBeginCodeCommand;
            }
        }

        #region CanSearchBeginCode
        private bool CanSearchBeginCode() {
            return !IsWorking;
        }
        #endregion

        #region SearchBeginCode
        private void SearchBeginCode() {
            // The lookup opens with the current begin code. Its view model is disposed after the
            // dialog closes, once its Customer has been read.
            using (var vm = new CustomerCodeSearchViewModel { OperatorInfo = OperatorInfo, Customer = Customer.Create(BeginCustomerCode), IsCode = true }) {
                // The message key SearchBeginCodeCommand must match a transition on the view for a
                // dialog to open.
                Messenger.Raise(new TransitionMessage(vm, "SearchBeginCodeCommand"));
                if (!string.IsNullOrEmpty(vm.Customer?.Code)) {
                    BeginCustomerCode = vm.Customer.Code;
                    // A single pick can set up a one-customer range: choosing a code while the end
                    // code is empty puts that code in both fields.
                    if (string.IsNullOrEmpty(EndCustomerCode)) {
                        EndCustomerCode = vm.Customer.Code;
                    }
                }
                RaiseCanExecuteChanged();
            }
        }
        #endregion
        #endregion

        #region SearchEndCodeCommand
        /// <summary>得意先コード検索コマンド</summary>
        public ViewModelCommand SearchEndCodeCommand {
            get {
                if (_SearchEndCodeCommand == null) {
                    _SearchEndCodeCommand = new ViewModelCommand(SearchEndCode, CanSearchEndCode);
                }
                return _SearchEndCodeCommand;
            }
        }

        #region CanSearchEndCode
        private bool CanSearchEndCode() {
            return !IsWorking;
        }
        #endregion

        #region SearchEndCode
        private void SearchEndCode() {
            // Unlike the begin lookup, the chosen code never fills the other end of the range.
            using (var vm = new CustomerCodeSearchViewModel { OperatorInfo = OperatorInfo, Customer = Customer.Create(EndCustomerCode), IsCode = true }) {
                Messenger.Raise(new TransitionMessage(vm, "SearchEndCodeCommand"));
                if (!string.IsNullOrEmpty(vm.Customer?.Code)) {
                    EndCustomerCode = vm.Customer.Code;
                }
            }
            RaiseCanExecuteChanged();
        }
        #endregion
        #endregion
        #endregion

        #region 準備

        /// <summary>初期化</summary>
        public void Initialize() {
            // EndDate is set first, while _BeginDate is still DateTime.MinValue, so neither
            // assignment records a range error.
            EndDate = DateTime.Today;
            BeginDate = new DateTime(2000, 1, 1);
            // Thirty days is the default delay passed to the query and printed in the report
            // header.
            Delay = 30;
        }

        /// <summary>
        /// Refreshes every command here after the base class has refreshed its own.
        /// </summary>
        public override void RaiseCanExecuteChanged() {
            base.RaiseCanExecuteChanged();

            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
            SearchBeginCodeCommand.RaiseCanExecuteChanged();
            SearchEndCodeCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// The title stays as it is until operator info has been set.
        /// </summary>
        protected override void SetTitle() {
            if (_OperatorInfo != null) {
                Title = "未収金一覧 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
        #endregion
    }
}
