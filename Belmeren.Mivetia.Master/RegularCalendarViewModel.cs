/*
 * Backs a calendar window for registering regular-route slips on many dates in one batch.
 * Assigning Regular builds a SpotOrder template and loads the existing orders for that regular,
 * which Contains uses to tell whether a date already has one. Each assignment of SelectedDates
 * rewrites the status Message and re-evaluates RegistCommand. Regist confirms with the user,
 * registers the whole selection in the background with the chosen driver and agreed amount,
 * reports the count and closes the window. Initialize fills the driver combo box using
 * OperatorInfo.
 */
using Livet;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.Windows;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Master
{
    public sealed class RegularCalendarViewModel : BaseViewModel
    {
        /// <summary>
        /// Agreed amount handed to RegisterRegulars for every slip in the batch; the constructor
        /// leaves it at zero.
        /// </summary>
        private decimal _Agreed;
        private IEnumerable<Driver> _Drivers; /* ドライバーコンボボックス用のドライバー一覧 */
        /// <summary>
        /// Template order built from the current Regular; Regist passes it to SpotOrderRegister.
        /// </summary>
        private SpotOrder _Order;
        /// <summary>
        /// Existing orders as id/date pairs, loaded when Regular is assigned and read by Contains.
        /// </summary>
        private IEnumerable<(int Id, DateTime Date)> _Orders;
        private Regular _Regular;
        private IEnumerable<DateTime> _SelectedDates;
        private Driver _SelectedDriver;
        private ViewModelCommand _RegistCommand;

        public RegularCalendarViewModel()
            : base()
        {
            // _Agreed already starts at 0, so this assignment returns early and raises nothing;
            // the message matches the empty-selection text used by SelectedDates.
            Agreed = 0;
            this.Message = "日付は選択されていません。";
        }

        /// <summary>
        /// 協定額
        /// </summary>
        public decimal Agreed
        {
            get { return _Agreed; }
            set
            {
                if (_Agreed == value)
                    return;
                _Agreed = value;
                this.RaisePropertyChanged("Agreed");
            }
        }
        /// <summary>
        /// ドライバーコンボボックス用のドライバー一覧
        /// </summary>
        public IEnumerable<Driver> Drivers
        {
            get { return this._Drivers; }
            set
            {
                if (this._Drivers == value)
                    return;
                this._Drivers = value;
                this.RaisePropertyChanged("Drivers");
            }
        }
        /// <summary>
        /// Order and Orders raise no property change; in this class they are filled as a side
        /// effect of assigning Regular.
        /// </summary>
        public SpotOrder Order
        {
            get { return _Order; }
            set
            {
                if (_Order == value)
                    return;
                _Order = value;
            }
        }

        public IEnumerable<(int Id, DateTime Date)> Orders
        {
            get { return this._Orders; }
            set
            {
                if (this._Orders == value)
                    return;
                this._Orders = value;
            }
        }
        public Regular Regular
        {
            get { return _Regular; }
            set
            {
                if (_Regular == value)
                    return;
                _Regular = value;
                // A null Regular is stored but leaves the previous Order and Orders in place.
                if (_Regular != null)
                {
                    this.Order = SpotOrder.CreateRegularOrder(this._Regular.RegularId);
                    // DateTime.Today is passed as the reference date for looking up the regular's
                    // orders.
                    this.Orders = RegularManager.GetRegularOrders(this.Regular.RegularId, DateTime.Today);
                }
            }
        }
        public IEnumerable<DateTime> SelectedDates
        {
            get { return _SelectedDates; }
            set
            {
                // No equality check: every assignment, even of the same collection, rewrites
                // Message and refreshes the commands. For example, three selected dates give the
                // message with 3, and null or an empty selection restores the no-selection text.
                this._SelectedDates = value;
                if (_SelectedDates != null && _SelectedDates.Any())
                    Message = $"選択された日数は {_SelectedDates.Count()} 日です。";
                else
                    Message = "日付は選択されていません。";
                // Needed because CanRegist depends on the selection, so the Regist button follows
                // it.
                RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 現在選択されているドライバー
        /// </summary>
        public Driver SelectedDriver
        {
            get { return this._SelectedDriver; }
            set
            {
                if (this._SelectedDriver == value)
                    return;
                this._SelectedDriver = value;
                this.RaisePropertyChanged("SelectedDriver");
            }
        }
        /// <summary>
        /// 登録コマンド
        /// </summary>
        public ViewModelCommand RegistCommand
        {
            get
            {
                // Created on first use; RaiseCanExecuteChanged also goes through this getter, so
                // it may be the caller that creates it.
                if (_RegistCommand == null)
                    _RegistCommand = new ViewModelCommand(Regist, CanRegist);
                return _RegistCommand;
            }
        }

        /// <summary>
        /// 登録コマンドを実行可能か
        /// </summary>
        /// <returns></returns>
        public bool CanRegist()
        {
            if (IsWorking)
                return false;
            // Only a non-empty date selection is required; with no driver selected the slips are
            // registered without a driver.
            return _SelectedDates != null && _SelectedDates.Any();
        }

        /// <summary>
        /// 登録処理
        /// </summary>
        public async void Regist()
        {
            var message = new ConfirmationMessage("選択した日付で定期便伝票を登録します。よろしいですか?", "定期便伝票登録", System.Windows.MessageBoxImage.None, System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxResult.No, "ConfirmBox");
            this.Messenger.Raise(message);
            // A dismissed dialog with no response is treated the same as No.
            if (!message.Response.HasValue || !message.Response.Value)
                return;
            this.IsWorking = true;
            try
            {
                var count = 0;
                // RegisterRegulars runs on a worker thread; count is written inside the lambda and
                // read after the await resumes.
                await Task.Run(() =>
                {
                    var order = new SpotOrderRegister
                    {
                        OperatorId = this.OperatorInfo.OperatorId,
                        Order = this.Order
                    };
                    // When no driver is selected, driver id 0 is sent.
                    count = order.RegisterRegulars(this.SelectedDates, this.SelectedDriver?.DriverId ?? 0, this.Agreed);
                });
                // A result of -1 shows no message, 0 reports failure, and any other value reports
                // that many slips; for example, 5 gives the text with 5 件.
                if (count != -1)
                {
                    if (count == 0)
                        this.Messenger.Raise(new InformationMessage("定期便伝票の登録に失敗しました。", "定期便伝票登録", "MessageBox"));
                    else
                        this.Messenger.Raise(new InformationMessage($"{count} 件の定期便伝票を登録しました。", "定期便伝票登録", "MessageBox"));
                }
                // The window closes after any completed attempt, including a reported failure; if
                // RegisterRegulars throws, only the finally block runs and the exception leaves
                // this async void method.
                this.Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
            }
            finally
            {
                this.IsWorking = false;
            }
        }

        /// <summary>
        /// 初期処理
        /// </summary>
        public void Initialize()
        {
            // Only drivers with DriverAciveType.Active are listed, ordered by name.
            this.Drivers = Belmeren.dss.Business.Drivers.Create(this.OperatorInfo, DriverAciveType.Active, true, false).OrderBy(d => d.Name);
        }

        /// <summary>
        /// Compares only the date part, so an order at 10:00 on a day matches a midnight value for
        /// the same day.
        /// </summary>
        public bool Contains(DateTime date)
        {
            return Orders.Any(o => o.Date.Date == date.Date);
        }

        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            // Adds RegistCommand to the commands refreshed by the base class.
            this.RegistCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// ウインドウのタイトルを設定する
        /// </summary>
        protected override void SetTitle()
        {
            // Title stays unchanged until operator info is present.
            if (this._OperatorInfo != null)
                this.Title = $"定期便伝票カレンダー一括登録 - [{this._OperatorInfo.DivisionName} - {this._OperatorInfo.OperatorName}]";
        }
    }
}
