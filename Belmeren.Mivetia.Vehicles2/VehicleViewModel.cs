/*
 * Drives a Livet window that registers a new vehicle or edits an existing one, and pages through a
 * vehicle list supplied by the caller. The constructor stores that list, assigns Vehicle, whose
 * setter picks the captions and page caption, then SetProperties copies the vehicle's values into
 * the bound properties, whose setters record missing or out-of-order values in _errors and refresh
 * RegistCommand. The history commands act on the Histories collection, which Regist saves along
 * with the rest. Regist copies the bound values, with deep copies of histories and options, into a
 * new Vehicle and saves it; Delete removes the record, sets IsDeleted and closes the window.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Livet;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.Windows;

using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Win32;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Vehicles2
{
    /// <summary>
    /// 車両登録・編集画面ビューモデルクラス
    /// </summary>
    public sealed class VehicleViewModel : BaseViewModel
    {
        #region フィールド

        // WARN: 前画面(一覧)で選択されたIndexからのスタックがないので大変煩雑な処理になっている。
        private IEnumerable<Vehicle> _vehicles;

        /// <summary>
        /// Backing fields for the bound properties; SetProperties fills each one from the current
        /// Vehicle and CopyProperties writes them back. The list in _vehicles above may be null,
        /// and then both paging commands report that they cannot run and the page caption is fixed
        /// text.
        /// </summary>
        private string _BodyNumber;
        private double _Capacity;
        private string _Code;
        private DateTime? _FirstRegistration;
        private double _Fuel;
        private int _GroupId;
        private ObservableCollection<VehicleGroup> _Groups;
        private string _HeaderSubTitle;
        private string _HeaderTitle;
        private double _Height;
        private VehicleHistory _History;
        private ObservableCollection<VehicleHistory> _Histories;
        private int _Id;
        private DateTime? _InspectionDate;
        private DateTime? _InsuranceBeginDate;
        private string _InsuranceCompanyName;
        private string _InsuranceCompanyTelephone;
        private DateTime? _InsuranceEndDate;
        private string _InsuranceNote;
        private string _insuranceNumber;
        private string _InsurancePerson;
        private string _InsuranceTradeName;
        private bool _IsChecked;
        private bool _IsDeleted;
        private bool _IsHire;
        private bool _IsLease;
        private bool _IsNewly;
        private bool _IsUsed;
        private DateTime? _LeaseBeginDate;
        private DateTime? _LeaseEndDate;
        private string _LeaseNote;
        private string _LeasePerson;
        private decimal _LeasePrice;
        private string _LeasingCompanyName;
        private string _LeasingCompanyTelephone;
        private double _Length;
        private string _Maker;
        private string _ModelNumber;
        private string _Name;
        private string _Note;
        private double _Odometer;
        /// <summary>
        /// Starts as an empty collection, so Options is not null before SetProperties replaces it
        /// with the vehicle's own options or a freshly created set.
        /// </summary>
        private ObservableCollection<VehicleOption> _Options = new ObservableCollection<VehicleOption>();
        private string _PageCaption;
        private DateTime? _PurchaseDate;
        private decimal _PurchasePrice;
        private string _RegisterCaption;
        private string _RegisterToolTip;
        private decimal _Tax;
        private IEnumerable<VehicleType> _Types;
        private Vehicle _Vehicle;
        private int _VehicleType;
        private double _Weight;
        private decimal _WeightTax;
        private double _Wide;
        private string _YearsModel;
        /// <summary>
        /// The four registration-number parts start with fixed values. The parameterless
        /// constructor overwrites two of them, and SetProperties replaces all four with the loaded
        /// vehicle's values.
        /// </summary>
        private string _NumberCategory = "300";
        private string _NumberHome = "練馬";
        private string _NumberWord = "さ";
        private string _SpecifiedNumber = "88-88";


        #endregion フィールド

        #region プロパティー
        /// <summary>
        /// 車体番号
        /// </summary>
        public string BodyNumber
        {
            // Null is read back as an empty string, so CopyProperties writes "" rather than null
            // into the saved vehicle; ModelNumber and YearsModel do the same.
            get { return _BodyNumber == null ? "" : _BodyNumber; }
            set
            {
                // The guard compares the raw field, not the getter, so assigning "" while the
                // field is still null stores it and raises a change.
                if (_BodyNumber == value)
                    return;

                _BodyNumber = value;
                RaisePropertyChanged(nameof(BodyNumber));
            }
        }

        /// <summary>
        /// 乗車人数
        /// </summary>
        public double Capacity
        {
            get { return _Capacity; }
            set
            {
                if (_Capacity == value)
                    return;

                _Capacity = value;
                RaisePropertyChanged(nameof(Capacity));
            }
        }

        /// <summary>
        /// 車両コード
        /// </summary>
        public string Code
        {
            get { return _Code; }
            set
            {
                // Code and Name are the two text fields with a required-value rule: an empty or
                // null value puts a message in _errors, and a non-empty one clears it. Because of
                // the equality guard, assigning the same value again does not re-run this check.
                if (object.Equals(_Code, value))
                    return;

                _Code = value;

                // 未入力チェック
                if (string.IsNullOrEmpty(_Code))
                    _errors["Code"] = "車両コードを設定して下さい。";
                else
                    _errors["Code"] = null;

                RaisePropertyChanged(nameof(Code));
                // CanRegist requires a non-empty Code, so the register button's state is
                // re-queried after every change.
                this.RegistCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 初度登録
        /// </summary>
        public DateTime? FirstRegistration
        {
            get { return _FirstRegistration; }
            set
            {
                // Unlike the insurance and lease dates, this setter returns early on an unchanged
                // value, so loading a vehicle with the same date leaves the existing error entry
                // as it is.
                if (_FirstRegistration == value)
                    return;
                _FirstRegistration = value;

                // 未入力チェック
                this._errors[nameof(FirstRegistration)] = null;
                // The entry is cleared first and set again only when no date is given, so any date
                // at all removes the message.
                if (!_FirstRegistration.HasValue)
                    this._errors[nameof(FirstRegistration)] = "初年度登録が設定されていません。";

                this.RegistCommand.RaiseCanExecuteChanged();
                this.RaisePropertyChanged(nameof(FirstRegistration));
            }
        }

        /// <summary>
        /// 燃料
        /// </summary>
        public double Fuel
        {
            get { return _Fuel; }
            set
            {
                if (_Fuel == value)
                    return;

                _Fuel = value;
                RaisePropertyChanged(nameof(Fuel));
            }
        }

        /// <summary>
        /// 部門ID
        /// </summary>
        public int GroupId
        {
            get { return _GroupId; }
            set
            {
                if (_GroupId == value)
                    return;

                _GroupId = value;
                RaisePropertyChanged(nameof(GroupId));
            }
        }

        /// <summary>
        /// 部門
        /// </summary>
        public ObservableCollection<VehicleGroup> Groups
        {
            get { return _Groups; }
            set
            {
                if (object.Equals(_Groups, value))
                    return;

                _Groups = value;
                RaisePropertyChanged(nameof(Groups));
            }
        }

        /// <summary>
        /// ヘッダーサブタイトル
        /// </summary>
        public string HeaderSubTitle
        {
            get { return _HeaderSubTitle; }
            set
            {
                if (object.Equals(_HeaderSubTitle, value))
                    return;

                _HeaderSubTitle = value;
                RaisePropertyChanged(nameof(HeaderSubTitle));
            }
        }

        /// <summary>
        /// ヘッダータイトル
        /// </summary>
        public string HeaderTitle
        {
            get { return _HeaderTitle; }
            set
            {
                if (object.Equals(_HeaderTitle, value))
                    return;

                _HeaderTitle = value;
                RaisePropertyChanged(nameof(HeaderTitle));
            }
        }

        /// <summary>
        /// 高さ 
        /// </summary>
        public double Height
        {
            get { return _Height; }
            set
            {
                if (_Height == value)
                    return;

                _Height = value;
                RaisePropertyChanged(nameof(Height));
            }
        }

        /// <summary>
        /// 情報履歴
        /// </summary>
        public VehicleHistory History
        {
            get { return _History; }
            set
            {
                // No equality guard: reassigning the same item still raises change notification,
                // registers another listener and refreshes EditHistoryCommand.
                _History = value;
                RaisePropertyChanged(nameof(History));

                if (_History != null)
                {
                    // Watches IsChecked on the selected history item through a weak listener, so
                    // checking or unchecking that item re-queries DeleteHistoryCommand. The
                    // listener goes into CompositeDisposable and is released with the view model;
                    // one is added for every non-null assignment, so they accumulate until
                    // disposal.
                    var listener = new Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener(_History);
                    listener.Add(nameof(VehicleHistory.IsChecked), (sender, e) => DeleteHistoryCommand.RaiseCanExecuteChanged());
                    this.CompositeDisposable.Add(listener);
                }

                // CanEditHistory only asks whether History is set, so its state can change on
                // every selection, including a change to null.
                this.EditHistoryCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 情報履歴
        /// </summary>
        public ObservableCollection<VehicleHistory> Histories
        {
            get { return _Histories; }
            set
            {
                // The collection reference is replaced, not cleared; SetProperties supplies a new
                // instance, a deep copy or an empty collection, each time it loads a vehicle.
                _Histories = value;
                RaisePropertyChanged(nameof(Histories));

                // Selects the first history item only while nothing is selected; an item already
                // held in History is kept even when the new collection does not contain it.
                if (this.History == null && _Histories != null && _Histories.Any())
                    this.History = _Histories[0];
            }
        }

        /// <summary>
        /// ID
        /// </summary>
        public int Id
        {
            get { return _Id; }
            set
            {
                if (_Id == value)
                    return;

                _Id = value;
                RaisePropertyChanged(nameof(Id));
            }
        }

        /// <summary>
        /// 車検
        /// </summary>
        public DateTime? InspectionDate
        {
            get { return _InspectionDate; }
            set
            {
                if (_InspectionDate == value)
                    return;
                _InspectionDate = value;

                // 未入力チェック
                this._errors[nameof(InspectionDate)] = null;
                // Same required-date rule as FirstRegistration: the entry is cleared, set again
                // only when the date is missing, and RegistCommand is refreshed.
                if (!_InspectionDate.HasValue)
                    this._errors[nameof(InspectionDate)] = "車検日が設定されていません。";

                this.RegistCommand.RaiseCanExecuteChanged();
                this.RaisePropertyChanged(nameof(InspectionDate));
            }
        }

        /// <summary>
        /// 保険開始日
        /// </summary>
        public DateTime? InsuranceBeginDate
        {
            get { return _InsuranceBeginDate; }
            set
            {
                // There is no equality guard, so assigning the current value to itself, as the
                // end-date setter does, still re-runs the checks below.
                _InsuranceBeginDate = value;

                // 未入力チェック
                this._errors[nameof(InsuranceBeginDate)] = null;
                // Checks run in order: a missing date first, then begin after end. When the order
                // is right and the end date still reports a message through the indexer, the end
                // date is reassigned to itself so its own ordering message is cleared. Comparing
                // with a null end date yields false, so no ordering message appears until both
                // dates exist. Example: begin on the 10th and end on the 5th gives the begin-date
                // message; moving begin to the 3rd clears it and re-runs the end setter, which
                // clears the end-date message too.
                if (!_InsuranceBeginDate.HasValue)
                {
                    this._errors[nameof(InsuranceBeginDate)] = "契約開始日が設定されていません。";
                }
                else
                {
                    // 日付チェック
                    if (_InsuranceBeginDate > _InsuranceEndDate)
                        this._errors[nameof(InsuranceBeginDate)] = "契約終了日より以後に開始日が設定されてます。";
                    else if (!string.IsNullOrEmpty(this[nameof(InsuranceEndDate)]))
                        this.InsuranceEndDate = InsuranceEndDate;
                }

                this.RegistCommand.RaiseCanExecuteChanged();
                this.RaisePropertyChanged(nameof(InsuranceBeginDate));
            }
        }

        /// <summary>
        /// 保険会社名
        /// </summary>
        public string InsuranceCompanyName
        {
            get { return _InsuranceCompanyName; }
            set
            {
                if (_InsuranceCompanyName == value)
                    return;

                _InsuranceCompanyName = value;
                RaisePropertyChanged(nameof(InsuranceCompanyName));
            }
        }

        /// <summary>
        /// 保険会社電話番号
        /// </summary>
        public string InsuranceCompanyTelephone
        {
            get { return _InsuranceCompanyTelephone; }
            set
            {
                if (_InsuranceCompanyTelephone == value)
                    return;

                _InsuranceCompanyTelephone = value;
                RaisePropertyChanged(nameof(InsuranceCompanyTelephone));
            }
        }

        /// <summary>
        /// 保険終了日
        /// </summary>
        public DateTime? InsuranceEndDate
        {
            get { return _InsuranceEndDate; }
            set
            {
                // Mirror of InsuranceBeginDate with the roles swapped. This setter clears its own
                // entry before it may reassign the begin date, so, as long as the indexer reports
                // _errors, the nested begin setter finds no end-date message and does not call
                // back here.
                _InsuranceEndDate = value;

                // 未入力チェック
                this._errors[nameof(InsuranceEndDate)] = null;
                // A null end date produces only the missing-date message; the ordering check is
                // not reached, and the begin date's own messages are left untouched.
                if (!_InsuranceEndDate.HasValue)
                {
                    this._errors[nameof(InsuranceEndDate)] = "契約終了日が設定されていません。";
                }
                else
                {
                    // 日付チェック
                    if (_InsuranceBeginDate > _InsuranceEndDate)
                        this._errors[nameof(InsuranceEndDate)] = "契約開始日より以前に終了日が設定されてます。";
                    else if (!string.IsNullOrEmpty(this[nameof(InsuranceBeginDate)]))
                        this.InsuranceBeginDate = InsuranceBeginDate;
                }

                this.RegistCommand.RaiseCanExecuteChanged();
                this.RaisePropertyChanged(nameof(InsuranceEndDate));
            }
        }

        /// <summary>
        /// 保険備考
        /// </summary>
        public string InsuranceNote
        {
            get { return _InsuranceNote; }
            set
            {
                if (_InsuranceNote == value)
                    return;

                _InsuranceNote = value;
                RaisePropertyChanged(nameof(InsuranceNote));
            }
        }

        /// <summary>
        /// 保険番号
        /// </summary>
        public string InsuranceNumber
        {
            get { return _insuranceNumber; }
            set
            {
                if (_insuranceNumber == value)
                    return;

                _insuranceNumber = value;
                RaisePropertyChanged(nameof(InsuranceNumber));
            }
        }

        /// <summary>
        /// 保険担当者
        /// </summary>
        public string InsurancePerson
        {
            get { return _InsurancePerson; }
            set
            {
                if (_InsurancePerson == value)
                    return;

                _InsurancePerson = value;
                RaisePropertyChanged(nameof(InsurancePerson));
            }
        }

        /// <summary>
        /// 担当代理店
        /// </summary>
        public string InsuranceTradeName
        {
            get { return _InsuranceTradeName; }
            set
            {
                if (_InsuranceTradeName == value)
                    return;

                _InsuranceTradeName = value;
                RaisePropertyChanged(nameof(InsuranceTradeName));
            }
        }

        /// <summary>
        /// 選択チェック
        /// </summary>
        public bool IsChecked
        {
            get { return _IsChecked; }
            set
            {
                if (_IsChecked == value)
                    return;

                _IsChecked = value;
                RaisePropertyChanged(nameof(IsChecked));
            }
        }

        /// <summary>
        /// 削除済みチェック
        /// </summary>
        public bool IsDeleted
        {
            get { return _IsDeleted; }
            // Set only by Delete, and it raises no change notification, so a binding would not see
            // it flip; the public getter lets other code read it once the window has closed.
            private set
            {
                if (_IsDeleted == value)
                    return;

                _IsDeleted = value;
            }
        }

        /// <summary>
        /// 傭車
        /// </summary>
        public bool IsHire
        {
            get { return _IsHire; }
            set
            {
                if (_IsHire == value)
                    return;

                _IsHire = value;
                RaisePropertyChanged(nameof(IsHire));
            }
        }

        /// <summary>
        /// リース
        /// </summary>
        public bool IsLease
        {
            get { return _IsLease; }
            set
            {
                if (_IsLease == value)
                    return;

                _IsLease = value;
                RaisePropertyChanged(nameof(IsLease));
            }
        }

        /// <summary>
        /// 新車
        /// </summary>
        public bool IsNewly
        {
            get { return _IsNewly; }
            set
            {
                if (_IsNewly == value)
                    return;

                _IsNewly = value;
                RaisePropertyChanged(nameof(IsNewly));
            }
        }

        /// <summary>
        /// 中古車
        /// </summary>
        public bool IsUsed
        {
            get { return _IsUsed; }
            set
            {
                if (_IsUsed == value)
                    return;

                _IsUsed = value;
                RaisePropertyChanged(nameof(IsUsed));
            }
        }

        /// <summary>
        /// リース開始日
        /// </summary>
        public DateTime? LeaseBeginDate
        {
            get { return _LeaseBeginDate; }
            set
            {
                // The lease dates follow the same paired rules as the insurance dates: a missing
                // value is reported, begin after end is reported on the date just set, and a valid
                // order re-runs the other date's setter when that one still reports a message.
                _LeaseBeginDate = value;

                // 未入力チェック
                this._errors[nameof(LeaseBeginDate)] = null;
                if (!_LeaseBeginDate.HasValue)
                {
                    this._errors[nameof(LeaseBeginDate)] = "リース開始日が設定されていません。";
                }
                else
                {
                    // 日付チェック
                    if (_LeaseBeginDate > _LeaseEndDate)
                        this._errors[nameof(LeaseBeginDate)] = "リース終了日より以後に開始日が設定されてます。";
                    else if (!string.IsNullOrEmpty(this[nameof(LeaseEndDate)]))
                        this.LeaseEndDate = LeaseEndDate;
                }

                this.RegistCommand.RaiseCanExecuteChanged();
                this.RaisePropertyChanged(nameof(LeaseBeginDate));
            }
        }

        /// <summary>
        /// リース終了日
        /// </summary>
        public DateTime? LeaseEndDate
        {
            get { return _LeaseEndDate; }
            set
            {
                // As with InsuranceEndDate, this setter clears its own entry before reassigning
                // LeaseBeginDate, so the nested call sees no end-date message and stops there.
                _LeaseEndDate = value;

                // 未入力チェック
                this._errors[nameof(LeaseEndDate)] = null;
                if (!_LeaseEndDate.HasValue)
                {
                    this._errors[nameof(LeaseEndDate)] = "リース終了日が設定されていません。";
                }
                else
                {
                    // 日付チェック
                    if (_LeaseBeginDate > _LeaseEndDate)
                        this._errors[nameof(LeaseEndDate)] = "リース開始日より以前に終了日が設定されてます。";
                    else if (!string.IsNullOrEmpty(this[nameof(LeaseBeginDate)]))
                        this.LeaseBeginDate = LeaseBeginDate;
                }

                this.RegistCommand.RaiseCanExecuteChanged();
                this.RaisePropertyChanged(nameof(LeaseEndDate));
            }
        }

        /// <summary>
        /// リース備考
        /// </summary>
        public string LeaseNote
        {
            get { return _LeaseNote; }
            set
            {
                if (_LeaseNote == value)
                    return;

                _LeaseNote = value;
                RaisePropertyChanged(nameof(LeaseNote));
            }
        }

        /// <summary>
        /// リース担当者
        /// </summary>
        public string LeasePerson
        {
            get { return _LeasePerson; }
            set
            {
                if (_LeasePerson == value)
                    return;

                _LeasePerson = value;
                RaisePropertyChanged(nameof(LeasePerson));
            }
        }

        /// <summary>
        /// リース単価
        /// </summary>
        public decimal LeasePrice
        {
            get { return _LeasePrice; }
            set
            {
                if (_LeasePrice == value)
                    return;

                _LeasePrice = value;
                RaisePropertyChanged(nameof(LeasePrice));
            }
        }

        /// <summary>
        /// リース会社名
        /// </summary>
        public string LeasingCompanyName
        {
            get { return _LeasingCompanyName; }
            set
            {
                if (_LeasingCompanyName == value)
                    return;

                _LeasingCompanyName = value;
                RaisePropertyChanged(nameof(LeasingCompanyName));
            }
        }

        /// <summary>
        /// リース会社電話番号
        /// </summary>
        public string LeasingCompanyTelephone
        {
            get { return _LeasingCompanyTelephone; }
            set
            {
                if (_LeasingCompanyTelephone == value)
                    return;

                _LeasingCompanyTelephone = value;
                RaisePropertyChanged(nameof(LeasingCompanyTelephone));
            }
        }

        /// <summary>
        /// 長さ 
        /// </summary>
        public double Length
        {
            get { return _Length; }
            set
            {
                if (_Length == value)
                    return;

                _Length = value;
                RaisePropertyChanged(nameof(Length));
            }
        }

        /// <summary>
        /// メーカー
        /// </summary>
        public string Maker
        {
            get { return _Maker; }
            set
            {
                if (_Maker == value)
                    return;

                _Maker = value;
                RaisePropertyChanged(nameof(Maker));
            }
        }

        /// <summary>
        /// 型式番号
        /// </summary>
        public string ModelNumber
        {
            // Null reads back as an empty string, as for BodyNumber.
            get { return _ModelNumber == null ? "" : _ModelNumber; }
            set
            {
                if (_ModelNumber == value) return;

                _ModelNumber = value;
                RaisePropertyChanged(nameof(ModelNumber));
            }
        }

        /// <summary>
        /// 車両名
        /// </summary>
        public string Name
        {
            get { return _Name; }
            set
            {
                // Required value, as for Code. CanRegist also checks Name directly, so the
                // register button stays disabled even when the equality guard skipped this check,
                // for example when a null name replaces a null name.
                if (_Name == value)
                    return;

                _Name = value;

                // 未入力チェック
                if (string.IsNullOrEmpty(_Name))
                    _errors[nameof(Name)] = "車両名を設定して下さい。";
                else
                    _errors[nameof(Name)] = null;

                RaisePropertyChanged(nameof(Name));
                this.RegistCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 備考
        /// </summary>
        public string Note
        {
            get { return _Note; }
            set
            {
                if (_Note == value)
                    return;

                _Note = value;
                RaisePropertyChanged(nameof(Note));
            }
        }


        /// <summary>
        /// 走行距離
        /// </summary>
        public double Odometer
        {
            get { return _Odometer; }
            set
            {
                if (_Odometer == value)
                    return;

                _Odometer = value;
                RaisePropertyChanged(nameof(Odometer));
            }
        }

        /// <summary>
        /// 諸元
        /// </summary>
        public ObservableCollection<VehicleOption> Options 
        {
            get { return _Options; }
            set
            {
                // No guard and no null check; the reference is swapped, and CopyProperties later
                // deep-copies whichever collection is current.
                _Options = value;
                RaisePropertyChanged(nameof(Options));
            }
        }

        /// <summary>
        /// ページシーケンス
        /// </summary>
        public string PageCaption
        {
            get { return _PageCaption; }
            set
            {
                if (object.Equals(_PageCaption, value))
                    return;

                _PageCaption = value;
                RaisePropertyChanged(nameof(PageCaption));
            }
        }

        /// <summary>
        /// 購入日
        /// </summary>
        public DateTime? PurchaseDate
        {
            get { return _PurchaseDate; }
            set
            {
                // Required-date rule with an equality guard, as for FirstRegistration;
                // CopyProperties turns a missing purchase date into DateTime's default value.
                if (_PurchaseDate == value)
                    return;
                _PurchaseDate = value;

                // 未入力チェック
                this._errors[nameof(PurchaseDate)] = null;
                if (!_PurchaseDate.HasValue)
                    this._errors[nameof(PurchaseDate)] = "購入日が設定されていません。";

                this.RegistCommand.RaiseCanExecuteChanged();
                this.RaisePropertyChanged(nameof(PurchaseDate));
            }
        }

        /// <summary>
        /// 購入価格
        /// </summary>
        public decimal PurchasePrice
        {
            get { return _PurchasePrice; }
            set 
            {
                if (_PurchasePrice == value)
                    return;

                _PurchasePrice = value;
                RaisePropertyChanged(nameof(PurchasePrice));
            }
        }

        /// <summary>
        /// 登録文字列
        /// </summary>
        public string RegisterCaption
        {
            get { return _RegisterCaption; }
            set
            {
                if (_RegisterCaption == value)
                    return;

                _RegisterCaption = value;
                RaisePropertyChanged(nameof(RegisterCaption));
            }
        }

        /// <summary>
        /// 登録ツールチップ
        /// </summary>
        public string RegisterToolTip
        {
            get { return _RegisterToolTip; }
            set
            {
                if (_RegisterToolTip == value)
                    return;

                _RegisterToolTip = value;
                RaisePropertyChanged(nameof(RegisterToolTip));
            }
        }

        /// <summary>
        /// 自動車税
        /// </summary>
        public decimal Tax
        {
            get { return _Tax; }
            set
            {
                if (_Tax == value)
                    return;

                _Tax = value;
                RaisePropertyChanged(nameof(Tax));
            }
        }

        /// <summary>
        ///  車種
        /// </summary>
        public IEnumerable<VehicleType> Types
        {
            get { return _Types; }
            set 
            {
                // Filled in the constructor from VehicleTypes.Create; VehicleType holds the
                // selected id, and an id of 0 blocks registration.
                _Types = value;
                RaisePropertyChanged(nameof(Types));
            }
        }

        /// <summary>
        /// 車両
        /// </summary>
        public Vehicle Vehicle
        {
            get { return _Vehicle; }
            set
            {
                // Setting Vehicle only switches the captions and the page number; the bound fields
                // keep the previous vehicle's values until SetProperties runs, which is why the
                // constructor and both paging methods call it right after this assignment.
                _Vehicle = value;
                RaisePropertyChanged(nameof(Vehicle));

                // Id 0 marks a vehicle that has not been saved and selects the register captions;
                // any other Id selects the update captions. A null value fails here, because Id is
                // read without a check.
                if (_Vehicle.Id == 0)
                {
                    base.Title = "車両登録";
                    this.HeaderTitle = "車両登録";
                    this.HeaderSubTitle = "vehicle register";
                    this.RegisterCaption = "登 録(F11)";
                    this.RegisterToolTip = "車両情報を登録します。";
                }
                else
                {
                    base.Title = "車両編集";
                    this.HeaderTitle = "車両編集";
                    this.HeaderSubTitle = "vehicle editor";
                    this.RegisterCaption = "更 新(F11)";
                    this.RegisterToolTip = "車両情報を更新します。";
                }

                // Recomputes the page caption from _vehicles, so _vehicles has to be set before
                // Vehicle is assigned.
                SetPageNumber();
                // CanDelete depends on Id, which may have changed between 0 and non-zero with the
                // new vehicle.
                this.DeleteCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 車種ID
        /// </summary>
        public int VehicleType
        {
            get { return _VehicleType; }
            set
            {
                if (_VehicleType == value)
                    return;

                _VehicleType = value;
                RaisePropertyChanged(nameof(VehicleType));
                // CanRegist treats 0 as no vehicle type, so the register state is re-queried on
                // each change.
                this.RegistCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 重量 
        /// </summary>
        public double Weight
        {
            get { return _Weight; }
            set
            {
                if (_Weight == value)
                    return;

                _Weight = value;
                RaisePropertyChanged(nameof(Weight));
            }
        }

        /// <summary>
        /// 重量税
        /// </summary>
        public decimal WeightTax
        {
            get { return _WeightTax; }
            set
            {
                if (_WeightTax == value)
                    return;

                _WeightTax = value;
                RaisePropertyChanged(nameof(WeightTax));
            }
        }

        /// <summary>
        /// 幅 
        /// </summary>
        public double Wide
        {
            get { return _Wide; }
            set
            {
                if (_Wide == value)
                    return;

                _Wide = value;
                RaisePropertyChanged(nameof(Wide));
            }
        }

        /// <summary>
        /// 年式
        /// </summary>
        public string YearsModel
        {
            // Null reads back as an empty string.
            get { return _YearsModel == null ? "" : _YearsModel; }
            set
            {
                if (_YearsModel == value)
                    return;

                _YearsModel = value;
                RaisePropertyChanged(nameof(YearsModel));
            }
        }

        /// <summary>
        /// 登録番号(分類番号) 
        /// </summary>
        public string NumberCategory
        {
            get { return _NumberCategory; }
            set
            {
                // Like the other plate parts, this uses object.Equals and has no validation; any
                // string, including null, is accepted and copied as it is.
                if (object.Equals(_NumberCategory, value))
                    return;

                _NumberCategory = value;
                RaisePropertyChanged(nameof(NumberCategory));
            }
        }

        /// <summary>
        /// 登録番号(地域)
        /// </summary>
        public string NumberHome
        {
            get { return _NumberHome; }
            set
            {
                if (object.Equals(_NumberHome, value))
                    return;

                _NumberHome = value;
                RaisePropertyChanged(nameof(NumberHome));
            }
        }

        /// <summary>
        /// 登録番号(アイウエオ)
        /// </summary>
        public string NumberWord
        {
            get { return _NumberWord; }
            set
            {
                if (object.Equals(_NumberWord, value))
                    return;

                _NumberWord = value;
                RaisePropertyChanged(nameof(NumberWord));
            }
        }

        /// <summary>
        /// 登録番号(一連指定)
        /// </summary>
        public string SpecifiedNumber
        {
            get { return _SpecifiedNumber; }
            set
            {
                if (object.Equals(_SpecifiedNumber, value))
                    return;

                _SpecifiedNumber = value;
                RaisePropertyChanged(nameof(SpecifiedNumber));
            }
        }
        #endregion プロパティー

        #region AddHistoryCommandコマンド
        private ViewModelCommand _AddHistoryCommand;

        public ViewModelCommand AddHistoryCommand
        {
            get
            {
                // Each command is created on first access and then kept, so the
                // RaiseCanExecuteChanged calls made from the setters act on the same instance the
                // view binds to.
                if (_AddHistoryCommand == null)
                    _AddHistoryCommand = new ViewModelCommand(this.AddHistory);

                return _AddHistoryCommand;
            }
        }

        /// <summary>
        /// Shows an OK-only notice that the new entry is not saved until register or update runs,
        /// then asks the view to open the history screen for a new, empty VehicleHistory.
        /// </summary>
        void AddHistory()
        {
            // 確認メッセージ
            string message;
            // Id 0 selects the wording that refers to registering; any other Id selects the
            // wording that refers to updating.
            if (Vehicle.Id == 0)
                message = "この機能で履歴を追加しても、「登録」を実行しない限りマスタには反映されません。";
            else
                message = "この機能で履歴を追加しても、「更新」を実行しない限りマスタには反映されません。";

            // The last argument is the registry value name that SHMessageBoxCheck uses to remember
            // a "don't show again" choice. The result is ignored, so the history screen opens
            // whatever the user answers.
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                "履歴を追加します。" + "\n" + message,
                "車両登録", (int)MsgBox.OKOnly, 0,
                "Belmeren.Mivetia.Order.VehicleViewModel.AddHistory");

            // The live Histories collection is passed, not a copy, so whatever the history screen
            // does to it shows up in this view model's list. The message key has to match the
            // transition trigger in the view.
            this.Messenger.Raise(new TransitionMessage(new VehicleHistoryViewModel(new VehicleHistory(), Histories)
                , "AddHistoryCommand"));
        }
        #endregion AddHistoryCommandコマンド

        #region DeleteCommandコマンド
        private ViewModelCommand _DeleteCommand;

        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (_DeleteCommand == null)
                    _DeleteCommand = new ViewModelCommand(this.Delete, this.CanDelete);

                return _DeleteCommand;
            }
        }

        /// <summary>
        /// Deletion needs system information and a vehicle that has already been saved; a new
        /// vehicle with Id 0 cannot be deleted.
        /// </summary>
        bool CanDelete()
        {
            // SystemInfo.HasInstance gates every command here except AddHistory, Next and Preview.
            if (!SystemInfo.HasInstance)
                return false;
            return this.Vehicle.Id != 0;
        }

        void Delete()
        {
            // Yes/No confirmation with its own registry value name for the "don't show again"
            // choice.
            int ret = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                "この車両情報を削除します。よろしいですか？",
                "車両登録", (int)MsgBox.YesNo, 0,
                "Belmeren.Mivetia.Order.VehicleViewModel.Delete");

            // Only Cancel and No stop here; any other result goes on to Vehicle.Delete. IsDeleted
            // is set before the close message is raised, so it is already true when the window
            // closes.
            if (ret == (int)MsgButton.Cancel || ret == (int)MsgButton.No)
                return;

            // DB削除
            Vehicle.Delete();

            // 削除済みフラグをオン。
            this.IsDeleted = true;

            // ウィンドウクローズ
            this.Messenger.Raise(new WindowActionMessage(WindowAction.Close, nameof(Close)));
        }

        #endregion DeleteCommandコマンド

        #region DeleteHistoryCommandコマンド
        private ViewModelCommand _DeleteHistoryCommand;

        public ViewModelCommand DeleteHistoryCommand
        {
            get
            {
                if (_DeleteHistoryCommand == null)
                    _DeleteHistoryCommand = new ViewModelCommand(this.DeleteHistory, this.CanDeleteHistory);

                return _DeleteHistoryCommand;
            }
        }

        /// <summary>
        /// Enabled when at least one history item is checked. Only the IsChecked of the item held
        /// in History is wired, by the History setter, to raise this command's change notification.
        /// </summary>
        bool CanDeleteHistory()
        {
            // システム情報がなければ実行不可
            if (!SystemInfo.HasInstance)
                return false;

            if (Histories == null)
                return false;
            
            // Counts every checked item in the list, not just the selected one; zero checked items
            // disables the command.
            return Histories.Count(v => v.IsChecked) != 0;
        }

        void DeleteHistory()
        {
            // 確認メッセージ
            string message;
            if (Vehicle.Id == 0)
                message = "この機能で履歴を削除しても、本画面で「登録」を実行しない限りマスタには反映されません。";
            else
                message = "この機能で履歴を削除しても、本画面で「更新」を実行しない限りマスタには反映されません。";

            // OK-only notice; its result is not checked, so the checked items are removed
            // afterwards whatever the answer.
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                "履歴を削除します。" + "\n" + message,
                "車両登録", (int)MsgBox.OKOnly, 0,
                "Belmeren.Mivetia.Order.VehicleViewModel.DeleteHistory");


            // A deferred query: it is evaluated again against the shrinking collection on each
            // Count or ElementAt call.
            var removeTaregt = Histories.Where(v => v.IsChecked);
            // Removes from the last checked item backwards so the positions still to visit stay
            // valid. Example: with three checked items the loop removes the third, then the
            // second, then the first. Counting upwards would, after removing the first, skip the
            // item that moved forward and then ask for a position past the end.
            for (int i = removeTaregt.Count() - 1; i >= 0; i--)
                Histories.Remove(removeTaregt.ElementAt(i));

            // After the removal no checked item remains, so this turns the command off.
            DeleteHistoryCommand.RaiseCanExecuteChanged();
        }

        #endregion DeleteHistoryCommandコマンド

        #region EditHistoryCommandコマンド
        private ViewModelCommand _EditHistoryCommand;

        public ViewModelCommand EditHistoryCommand
        {
            get
            {
                if (_EditHistoryCommand == null)
                    _EditHistoryCommand = new ViewModelCommand(this.EditHistory, this.CanEditHistory);

                return _EditHistoryCommand;
            }
        }

        /// <summary>
        /// Needs system information and a selected item; the selection is whatever History holds.
        /// </summary>
        bool CanEditHistory()
        {
            if (!SystemInfo.HasInstance)
                return false;

            return this.History != null;
        }

        void EditHistory()
        {
            // 確認メッセージ
            string message;
            if (Vehicle.Id == 0)
                message = "この機能で履歴を編集しても、本画面で「登録」を実行しない限りマスタには反映されません。";
            else
                message = "この機能で履歴を編集しても、本画面で「更新」を実行しない限りマスタには反映されません。";

            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                "履歴を編集します。" + "\n" + message,
                "車両登録", (int)MsgBox.OKOnly, 0,
                "Belmeren.Mivetia.Order.VehicleViewModel.EditHistory");

            // The selected item itself is passed along with the list, so edits made on the history
            // screen change that object directly, not a copy.
            this.Messenger.Raise(new TransitionMessage(new VehicleHistoryViewModel(History, Histories)
                , "EditHistoryCommand"));
        }
        #endregion

        #region NextCommandコマンド
        private ViewModelCommand _NextCommand;

        public ViewModelCommand NextCommand
        {
            get
            {
                if (_NextCommand == null)
                    _NextCommand = new ViewModelCommand(this.NextMethod, this.CanNext);

                return _NextCommand;
            }
        }

        /// <summary>
        /// Allowed while the current vehicle is not the last in _vehicles. When GetIndex returns -1
        /// and the list is non-empty, this is true and NextMethod moves to the first vehicle.
        /// </summary>
        bool CanNext()
        {
            if (Vehicle == null)
                return false;

            if (_vehicles == null)
                return false;

            return GetIndex() < _vehicles.Count() - 1;  
        }

        void NextMethod()
        {
            // コレクション無効なら、何もしない。
            if (_vehicles == null)
                return;

            // 選択車両がない、なら何もしない。
            if (Vehicle == null)
                return;

            // GetIndex and every Count or ElementAt enumerate _vehicles again, so each step walks
            // the list several times.
            int i = GetIndex();
            if (i < _vehicles.Count() - 1)
            {
                // Assigning Vehicle first updates the captions and page caption; SetProperties
                // then loads the fields. Example: five vehicles with the current one at index 2:
                // the next is index 3 and the caption becomes "4 / 5".
                this.Vehicle = _vehicles.ElementAt(i + 1);
                SetProperties();
            }

            // Both commands are refreshed, because a move can enable or disable either direction.
            this.PreviewCommand.RaiseCanExecuteChanged();
            this.NextCommand.RaiseCanExecuteChanged();
        }
        #endregion NextCommandコマンド

        #region PreviewCommandコマンド
        private ViewModelCommand _PreviewCommand;

        public ViewModelCommand PreviewCommand
        {
            get
            {
                if (_PreviewCommand == null)
                    _PreviewCommand = new ViewModelCommand(this.Preview, this.CanPreview);

                return _PreviewCommand;
            }
        }

        /// <summary>
        /// Allowed only past the first position; a GetIndex result of -1 or 0 disables it.
        /// </summary>
        bool CanPreview()
        {
            if (Vehicle == null)
                return false;

            if (_vehicles == null)
                return false;

            var i = GetIndex();
            return 0 < i ;
        }

        void Preview()
        {
            // コレクション無効なら、何もしない。
            if (_vehicles == null)
                return;

            // 選択車両がない、なら何もしない。
            if (Vehicle == null)
                return;

            var i = GetIndex();
            if (i > 0)
            {
                // Mirror of NextMethod: from index 1 it moves to index 0, after which the caption
                // reads "1 / n" and this command becomes disabled.
                this.Vehicle = _vehicles.ElementAt(i - 1);
                SetProperties();
            }

            this.PreviewCommand.RaiseCanExecuteChanged();
            this.NextCommand.RaiseCanExecuteChanged();
        }

        #endregion PreviewCommandコマンド

        #region RegistCommandコマンド
        private ViewModelCommand _RegistCommand;

        public ViewModelCommand RegistCommand
        {
            get
            {
                if (_RegistCommand == null)
                    _RegistCommand = new ViewModelCommand(this.Regist, this.CanRegist);

                return _RegistCommand;
            }
        }

        /// <summary>
        /// Register or update needs system information, a loaded vehicle, no Error text, and a
        /// name, a code and a non-zero vehicle type.
        /// </summary>
        bool CanRegist()
        {
            if (!SystemInfo.HasInstance)
                return false;
            // Error is read from the base class; any non-empty text there blocks the command
            // before the required fields below are checked.
            if (this.Vehicle == null)
                return false;
            
            // パラメータ設定状態チェック
            // （ただし）画面内に入力エラーが存在すると何もできない
            if (!string.IsNullOrEmpty(this.Error))
                return false;

            //　基本情報(名前、コード、車種)が設定されていなければ無効
            if (string.IsNullOrEmpty(this.Name) || string.IsNullOrEmpty(this.Code) || this.VehicleType == 0)
                return false;

            return true;
        }

        void Regist()
        {
            // Id 0 decides both the wording of the prompt and whether the record is inserted or
            // updated.
            bool isRegist = this.Vehicle.Id == 0;
            var ret = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                 $"この内容で車両情報を{(isRegist ? "登録" : "更新")}します。よろしいですか？",
                $"車輛{(isRegist ? "登録" : "更新")}", (int)MsgBox.YesNo, 0,
                "Belmeren.Mivetia.Order.VehicleViewModel.Regist");

            // Only Cancel and No abort; any other result continues to the save.
            if (ret == (int)MsgButton.Cancel || ret == (int)MsgButton.No)
                return;

            // A new Vehicle receives the bound values, so the loaded Vehicle is untouched if the
            // save throws before the copy-back below.
            Vehicle vehicle = new Vehicle();
            CopyProperties(vehicle);

            if (isRegist)
            {
                // A new vehicle is inserted under the current operator id and the window is
                // closed, so no paging follows a registration.
                vehicle.Regist(OperatorInfo.OperatorId);
                this.Messenger.Raise(new WindowActionMessage(WindowAction.Close, nameof(Close)));
            }
            else
            {
                // An update keeps the window open. After saving, the same values are copied into
                // the loaded Vehicle and into the matching element of _vehicles, so paging away
                // and back shows the saved data.
                vehicle.Update(OperatorInfo.OperatorId);

                CopyProperties(Vehicle);

                // Skipped when there is no list or the list does not contain the loaded Vehicle;
                // the element to update is then looked up by Id.
                if (_vehicles != null && _vehicles.Contains(Vehicle))
                {
                    CopyProperties(_vehicles.First(p => p.Id == Vehicle.Id));
                }
            }
        }

        /// <summary>
        /// ビューモデルの値を車両に設定する。
        /// </summary>
        /// <param name="vehicle"></param>
        void CopyProperties(Vehicle vehicle)
        {
            // A null target is ignored; otherwise every bound value is assigned to the target one
            // property at a time.
            if (vehicle == null)
                return;

            vehicle.BodyNumber = BodyNumber;
            vehicle.Capacity = Capacity;
            vehicle.Code = Code;
            vehicle.ModelNumber = ModelNumber;
            vehicle.Fuel = Fuel;
            vehicle.GroupId = GroupId;
            vehicle.Height = Height;
            // The live Histories and Options collections are assigned here and replaced by deep
            // copies at the end of the method, so the target ends up holding the copies.
            vehicle.Histories = Histories;
            vehicle.Id = Id;
            // A missing first-registration date becomes today's date; the other missing dates
            // become DateTime's default value.
            vehicle.FirstRegistration = FirstRegistration.GetValueOrDefault(DateTime.Today);
            vehicle.InspectionDate = InspectionDate.GetValueOrDefault();
            vehicle.InsuranceBeginDate = InsuranceBeginDate.GetValueOrDefault();
            vehicle.InsuranceCompanyName = InsuranceCompanyName;
            vehicle.InsuranceCompanyTelephone = InsuranceCompanyTelephone;
            vehicle.InsuranceEndDate = InsuranceEndDate.GetValueOrDefault();
            vehicle.InsuranceNote = InsuranceNote;
            vehicle.InsuranceNumber = InsuranceNumber;
            vehicle.InsurancePerson = InsurancePerson;
            vehicle.InsuranceTradeName = InsuranceTradeName;
            vehicle.IsHire = IsHire;
            vehicle.IsLease = IsLease;
            vehicle.IsNewly = IsNewly;
            vehicle.IsUsed = IsUsed;
            vehicle.LeaseBeginDate = LeaseBeginDate.GetValueOrDefault();
            vehicle.LeaseEndDate = LeaseEndDate.GetValueOrDefault();
            vehicle.LeaseNote = LeaseNote;
            vehicle.LeasePerson = LeasePerson;
            vehicle.LeasePrice = LeasePrice;
            vehicle.LeasingCompanyName = LeasingCompanyName;
            vehicle.LeasingCompanyTelephone = LeasingCompanyTelephone;
            vehicle.Length = Length;
            vehicle.Maker = Maker;
            vehicle.Name = Name;
            vehicle.Note = Note;
            vehicle.NumberCategory = NumberCategory;
            vehicle.NumberHome = NumberHome;
            vehicle.NumberWord = NumberWord;
            vehicle.SpecifiedNumber = SpecifiedNumber;
            vehicle.Odometer = Odometer;
            vehicle.Options = Options;
            vehicle.PurchaseDate = PurchaseDate.GetValueOrDefault();
            vehicle.PurchasePrice = PurchasePrice;
            vehicle.Tax = Tax;
            vehicle.VehicleType = VehicleType;
            vehicle.YearsModel = YearsModel;
            vehicle.Weight = Weight;
            vehicle.WeightTax = WeightTax;
            vehicle.Wide = Wide;

            // ObservableCollection(history, option)のディープコピー
            // History
            vehicle.Histories = CommonModule.DeepCopy(this.Histories);

            // 諸元
            vehicle.Options = CommonModule.DeepCopy(this.Options);
        }
        #endregion RegistCommandコマンド

        #region privateメソッド
        /// <summary>
        /// 順序から現在のインデックスを返す。
        /// </summary>
        /// <returns></returns>
        int GetIndex()
        {
            // Pairs every vehicle with its zero-based position and takes the first pair whose Id
            // matches the current Vehicle. When none matches, FirstOrDefault yields the default
            // tuple (0, 0). Callers make sure _vehicles and Vehicle are not null.
            var target = _vehicles.Select((b, position) => (b.Id, position)).FirstOrDefault(b => b.Id == Vehicle.Id);

            // The default tuple maps to -1. A real match with Id 0 at position 0 equals the same
            // tuple, so it also returns -1.
            if (target.Equals((0, 0)))
                return -1;

            // Item2 is the zero-based position, for example 2 for the third vehicle.
            return target.Item2;
        }

        /// <summary>
        /// ページ数を計算する
        /// </summary>
        /// <returns></returns>
        void SetPageNumber()
        {
            // 順序無効ならページを01として返す
            if (_vehicles == null)
            {
                // Without a list the caption is fixed text for a single page.
                this.PageCaption = "01 / 01";
                return;
            }


            // Converts the zero-based index to a one-based page number without padding: index 0 of
            // 12 gives "1 / 12", and a vehicle that is not found gives "0 / 12".
            var i = GetIndex() + 1;
            this.PageCaption = $"{i} / {_vehicles.Count()}";
        }

        /// <summary>
        /// 車両からプロパティをセットする
        /// </summary>
        void SetProperties()
        {
            // Loads every bound value from Vehicle through the property setters, so each setter's
            // validation runs as the values arrive; setters with an equality guard skip it when
            // the value is unchanged.
            if (Vehicle == null)
                return;

            this.BodyNumber = Vehicle.BodyNumber;
            this.Capacity = Vehicle.Capacity;
            // Code and Name are assigned through their setters, so an empty value from the vehicle
            // produces the required-value message, unless the guard sees no change.
            this.Code = Vehicle.Code;
            this.ModelNumber = Vehicle.ModelNumber;
            this.Fuel = Vehicle.Fuel;
            this.GroupId = Vehicle.GroupId;
            this.Height = Vehicle.Height;
            this.Id = Vehicle.Id;
            this.FirstRegistration = Vehicle.FirstRegistration;
            this.InspectionDate = Vehicle.InspectionDate;
            // The begin date is assigned before the end date, so its ordering check compares
            // against the end date left from the previous vehicle. Example: if that old end date
            // is earlier than the new begin date, the begin date gets an ordering message; the new
            // end date then finds the order right and the begin message present, reassigns the
            // begin date and clears it.
            this.InsuranceBeginDate = Vehicle.InsuranceBeginDate;
            this.InsuranceCompanyName = Vehicle.InsuranceCompanyName;
            this.InsuranceCompanyTelephone = Vehicle.InsuranceCompanyTelephone;
            // The same begin-then-end sequence applies to the lease dates a few lines below.
            this.InsuranceEndDate = Vehicle.InsuranceEndDate;
            this.InsuranceNote = Vehicle.InsuranceNote;
            this.InsuranceNumber = Vehicle.InsuranceNumber;
            this.InsurancePerson = Vehicle.InsurancePerson;
            this.InsuranceTradeName = Vehicle.InsuranceTradeName;
            this.IsHire = Vehicle.IsHire;
            this.IsLease = Vehicle.IsLease;
            this.IsNewly = Vehicle.IsNewly;
            this.IsUsed = Vehicle.IsUsed;
            this.LeaseBeginDate = Vehicle.LeaseBeginDate;
            this.LeaseEndDate = Vehicle.LeaseEndDate;
            this.LeaseNote = Vehicle.LeaseNote;
            this.LeasePerson = Vehicle.LeasePerson;
            this.LeasePrice = Vehicle.LeasePrice;
            this.LeasingCompanyName = Vehicle.LeasingCompanyName;
            this.LeasingCompanyTelephone = Vehicle.LeasingCompanyTelephone;
            this.Length = Vehicle.Length;
            this.Maker = Vehicle.Maker;
            this.Name = Vehicle.Name;
            this.Note = Vehicle.Note;
            this.NumberCategory = Vehicle.NumberCategory;
            this.NumberHome = Vehicle.NumberHome;
            this.NumberWord = Vehicle.NumberWord;
            this.Odometer = Vehicle.Odometer;
            this.PurchaseDate = Vehicle.PurchaseDate;
            this.PurchasePrice = Vehicle.PurchasePrice;
            this.SpecifiedNumber = Vehicle.SpecifiedNumber;
            this.Tax = Vehicle.Tax;
            this.VehicleType = Vehicle.VehicleType;
            this.YearsModel = Vehicle.YearsModel;
            this.Weight = Vehicle.Weight;
            this.WeightTax = Vehicle.WeightTax;
            this.Wide = Vehicle.Wide;

            // ObservableCollection(history, option)のディープコピー
            // History
            this.Histories = CommonModule.DeepCopy(Vehicle.Histories) ?? new ObservableCollection<VehicleHistory>();

            // Id was loaded above, so it decides here: a new vehicle gets a fresh option set from
            // VehicleOptions.Create, an existing one a deep copy of its own options. Histories
            // above likewise get a deep copy, or an empty collection when the copy is null.
            if (Id == 0) // 車両登録なら
                this.Options = VehicleOptions.Create();
            else // 車両編集なら。
                this.Options = CommonModule.DeepCopy(Vehicle.Options);
        }
        #endregion privateメソッド

        #region コンストラクタ
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public VehicleViewModel()
        {
            // テスト
            this.NumberCategory = "300";
            // Two of these values differ from the field initializers and two are the same, so only
            // NumberHome and SpecifiedNumber pass their equality guards and raise change
            // notification here.
            this.NumberHome = "品川";
            this.NumberWord = "さ";
            this.SpecifiedNumber = "88";
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="vehicle"></param>
        /// <param name="vehicles"></param>
        public VehicleViewModel(Vehicle vehicle, IEnumerable<Vehicle> vehicles)
        {
            // A null vehicle throws before anything is stored.
            if (vehicle == null)
                throw new ArgumentNullException(nameof(vehicle), "パラメーターにヌルの参照が渡されました。");

            // Without system information the constructor stops here, leaving Vehicle, the lists
            // and all bound values unset. Otherwise _vehicles is stored before Vehicle, because
            // the Vehicle setter computes the page caption from it.
            if (!SystemInfo.HasInstance)
                return;

            // 外部データセット
            _vehicles = vehicles;

            // データの取得
            this.Vehicle = vehicle;    

            // 取得する
            this.Groups = VehicleGroups.Create();
            // A default-constructed VehicleGroup is inserted ahead of the loaded groups at
            // position 0.
            this.Groups.Insert(0, new VehicleGroup());
            // Groups and Types are filled before SetProperties assigns GroupId and VehicleType.
            this.Types = VehicleTypes.Create();

            // 表示を設定する
            SetProperties();
        }

        protected override void SetTitle()
        {
            // Builds the title from the division and operator names only when _OperatorInfo is
            // set; otherwise the title stays as it was, for example the text chosen by the Vehicle
            // setter.
            if (_OperatorInfo != null)
                this.Title = "車両登録 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
        }
        #endregion コンストラクタ
    }
}
