/*
 * Edits one VehicleHistory in a dialog. SetProperties copies the record into editable properties,
 * and the two date setters check each other and record messages in _errors. Regist writes the
 * values back through UpdateProperties and adds the record to the shared histories collection
 * unless Contains already finds it. It then closes the window. The title, header and button
 * caption switch between register and edit wording depending on whether HistoryId is 0.
 */
using System;
using System.Collections.ObjectModel;
using Livet.Commands;
using Livet.Messaging.Windows;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Vehicles2
{
    public sealed class VehicleHistoryViewModel : BaseViewModel
    {
        /// <summary>
        /// 車両履歴テーブル。
        /// </summary>
        private readonly ObservableCollection<VehicleHistory> _histories;

        /// <summary>
        /// 入庫日。
        /// </summary>
        private DateTime?
            _EnterDate = ServerDate.Now();

        /// <summary>
        /// セクジョンヘッダタイトル。
        /// </summary>
        private string _HeaderSubTitle;

        /// <summary>
        /// セクションヘッダタイトル。
        /// </summary>
        private string _HeaderTitle;

        /// <summary>
        /// 車両履歴。
        /// </summary>
        private VehicleHistory _History;

        /// <summary>
        /// 出庫日。
        /// </summary>
        private DateTime?
            _LeaveDate = ServerDate.Now();

        /// <summary>
        /// 備考。
        /// </summary>
        private string _Note;

        /// <summary>
        /// 走行距離。
        /// </summary>
        private int _Odometer;

        /// <summary>
        /// 整備工場。
        /// </summary>
        private string _Place;

        /// <summary>
        /// 料金。
        /// </summary>
        private decimal _Price;

        /// <summary>
        /// 登録ボタン表示名。
        /// </summary>
        private string _RegisterCaption;

        /// <summary>
        /// 登録ボタンのツールチップ。
        /// </summary>
        private string _RegisterToolTip;

        /// <summary>
        /// 登録コマンド。
        /// </summary>
        private ViewModelCommand _RegistCommand;

        /// <summary>
        /// histories is checked before history, so a null collection is reported first. History is
        /// assigned only after its own null check because the History setter reads HistoryId.
        /// </summary>
        public VehicleHistoryViewModel(VehicleHistory history, ObservableCollection<VehicleHistory> histories)
        {
            _histories = histories;

            if (histories == null)
                throw new ArgumentNullException("histories", "パラメーターにヌルの参照が渡されました。");

            History = history ?? throw new ArgumentNullException("history", "パラメーターにヌルの参照が渡されました。");
            SetProperties();
        }

        public DateTime? EnterDate
        {
            get { return _EnterDate; }
            set
            {
                _EnterDate = value;
                _errors["EnterDate"] = null;

                // Each set clears this field's own error and works it out again: a missing date,
                // or one after LeaveDate, records a message. A comparison with a null LeaveDate is
                // false, so that case records nothing here.
                if (!_EnterDate.HasValue)
                {
                    _errors["EnterDate"] = "入庫日が設定されていません。";
                }
                else if (_EnterDate > _LeaveDate)
                {
                    _errors["EnterDate"] = "出庫日より以後に入庫日が設定されてます。";
                }
                else if (!string.IsNullOrEmpty(this["LeaveDate"]))
                {
                    // When the entry date is valid but LeaveDate still has an error, assigning
                    // LeaveDate to itself re-runs its checks. For example, entry on the 10th and
                    // leave on the 5th flags LeaveDate; moving the entry to the 3rd clears that
                    // flag here. The recursion stops because EnterDate's error was just cleared,
                    // so LeaveDate's own back-check skips.
                    LeaveDate = LeaveDate;
                }

                // Refreshed on every set because CanRegist depends on Error.
                RegistCommand.RaiseCanExecuteChanged();

                RaisePropertyChanged();
            }
        }

        public string HeaderSubTitle
        {
            get { return _HeaderSubTitle; }
            set
            {
                if (Equals(_HeaderSubTitle, value)) return;
                _HeaderSubTitle = value;
                RaisePropertyChanged();
            }
        }

        public string HeaderTitle
        {
            get { return _HeaderTitle; }
            set
            {
                if (Equals(_HeaderTitle, value)) return;
                _HeaderTitle = value;
                RaisePropertyChanged();
            }
        }

        public VehicleHistory History
        {
            get { return _History; }
            set
            {
                _History = value;
                RaisePropertyChanged();
                SetTitle();

                // HistoryId 0 marks a record not yet stored, so the button reads register; any
                // other id gives the update caption.
                if (_History.HistoryId == 0)
                {
                    RegisterCaption = "登 録(F11)";
                    RegisterToolTip = "車両履歴を登録します。";
                }
                else
                {
                    RegisterCaption = "更 新(F11)";
                    RegisterToolTip = "車両履歴を更新します。";
                }
            }
        }

        public DateTime? LeaveDate
        {
            get { return _LeaveDate; }
            set
            {
                _LeaveDate = value;
                _errors["LeaveDate"] = null;

                if (!_LeaveDate.HasValue)
                {
                    _errors["LeaveDate"] = "出庫日が設定されていません。";
                }
                else if (_EnterDate > _LeaveDate)
                {
                    _errors["LeaveDate"] = "入庫日より以前に出庫日が設定されてます。";
                }
                else if (!string.IsNullOrEmpty(this["EnterDate"]))
                {
                    // Mirrors EnterDate: a valid leave date re-checks EnterDate while that still
                    // has an error, clearing an entry-after-leave message once the pair is back in
                    // order.
                    EnterDate = EnterDate;
                }

                RegistCommand.RaiseCanExecuteChanged();

                RaisePropertyChanged();
            }
        }

        public string Note
        {
            get { return _Note; }
            set
            {
                if (Equals(_Note, value)) return;
                _Note = value;
                RaisePropertyChanged();
            }
        }

        public int Odometer
        {
            get { return _Odometer; }
            set
            {
                if (_Odometer == value) return;
                _Odometer = value;
                RaisePropertyChanged();
            }
        }

        public string Place
        {
            get { return _Place; }
            set
            {
                if (Equals(_Place, value)) return;
                _Place = value;
                RaisePropertyChanged();
                // Place is the only field CanRegist requires, so its changes refresh the command;
                // Price, Odometer and Note have no such check.
                RegistCommand.RaiseCanExecuteChanged();
            }
        }

        public decimal Price
        {
            get { return _Price; }
            set
            {
                if (_Price == value) return;
                _Price = value;
                RaisePropertyChanged();
            }
        }

        public string RegisterCaption
        {
            get { return _RegisterCaption; }
            set
            {
                if (Equals(_RegisterCaption, value)) return;
                _RegisterCaption = value;
                RaisePropertyChanged();
            }
        }

        public string RegisterToolTip
        {
            get { return _RegisterToolTip; }
            set
            {
                if (Equals(_RegisterToolTip, value)) return;
                _RegisterToolTip = value;
                RaisePropertyChanged();
            }
        }

        public ViewModelCommand RegistCommand
        {
            get
            {
                if (_RegistCommand == null)
                {
                    _RegistCommand = new ViewModelCommand(Regist, CanRegist);
                }

                return _RegistCommand;
            }
        }

        private bool CanRegist()
        {
            // Registration needs no recorded validation error and a non-empty Place.
            if (!string.IsNullOrEmpty(Error)) return false;

            return !string.IsNullOrEmpty(Place);
        }

        private void Regist()
        {
            // Edited values reach History only here, so the record stays unchanged unless Regist
            // runs.
            UpdateProperties();

            // A record that Contains already finds is only changed in place; otherwise it is
            // appended to the shared collection.
            if (!_histories.Contains(History)) { _histories.Add(History); }

            // Asks the view to close the window through a Livet WindowActionMessage sent with the
            // message key "Close".
            Messenger.Raise(new WindowActionMessage(Livet.Messaging.Windows.WindowAction.Close, "Close"));
        }

        private void SetProperties()
        {
            if (History == null) return;

            // Order matters here. EnterDate is first checked against the initial LeaveDate of
            // ServerDate.Now(), so a stored entry date later than now is flagged. The next line
            // sets the real LeaveDate, and its back-check re-checks EnterDate, clearing the flag
            // when the stored pair is in order.
            EnterDate = History.EnterDate;
            LeaveDate = History.LeaveDate;
            Place = History.Place;
            Price = History.Price;
            Odometer = History.Odometer;
            Note = History.Note;
        }

        protected override void SetTitle()
        {
            if (_History.HistoryId == 0)
            {
                Title = "車両履歴登録";
                HeaderTitle = "車両履歴登録";
                HeaderSubTitle = "vehicle history register";
            }
            else
            {
                Title = "車両履歴編集";
                HeaderTitle = "車両履歴編集";
                HeaderSubTitle = "vehicle history editor";
            }
        }

        private void UpdateProperties()
        {
            if (History == null) return;

            // A null date is written as default(DateTime).
            History.EnterDate = EnterDate.GetValueOrDefault();
            History.LeaveDate = LeaveDate.GetValueOrDefault();
            History.Place = Place;
            History.Price = Price;
            History.Odometer = Odometer;
            History.Note = Note;
        }
    }
}
