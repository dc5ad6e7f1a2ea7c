/*
 * Backs a screen that shows one driver bill at a time out of a list of bills and can page through
 * the list, preview the detail grid, print the bill, or register and print it. Assigning Bills
 * supplies the list and assigning Bill picks the current entry. The Bill setter reloads that
 * bill's detail rows and allowances, recalculates it, and refreshes the carry-over slips, discount
 * total, tax label and page caption. NextCommand and PreviewCommand step through the list as the
 * caller passed it, and each step reassigns Bill and reloads Driver. DrawupBillCommand and
 * IssueCommand both print the reports from Bill, Driver, SelectedBiller and the grid's filtered
 * rows, and IssueCommand also registers the bill and then locks further printing and issuing of
 * it. Initialize should run before printing, because it fills SelectedBiller and SubmitDate, which
 * both print paths use.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Reporting;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Presentation.Windows;
using Belmeren.Tools.Utilities;
using GrapeCity.ActiveReports;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// 下払請求書発行 画面の ViewModel クラス です。
    /// </summary>
    public sealed class DriverBillSubmitViewModel : BaseViewModel
    {
        #region Constructor

        /// <summary>
        /// DriverBillSubmitViewModel クラス の 新しいインスタンスを初期化します。
        /// </summary>
        public DriverBillSubmitViewModel()
        {
            // Starts with an empty collection so the grid binding has a list before any bill is
            // assigned.
            Details = new System.Collections.ObjectModel.ObservableCollection<DriverBillDetail>();
            SetCaptions();

            if (SystemInfo.HasInstance)
            {
                // OriginDetails is still null at this point, so the SetDetails call inside this
                // setter returns without changing Details.
                IsShowNoCharge = SystemInfo.ShowNoChargeOfDriverBillDetail;
                // The screen starts in the non-home-delivery layout. The two flags are set as a
                // pair so that exactly one of them is true.
                IsHomeDelivery = false;
                IsNotHomeDelivery = true;
            }
        }

        #endregion

        #region Properties

        private string _Allowance1Name;
        /// <summary>
        /// 取得及び設定するタイトル(手当て1)
        /// </summary>
        public string Allowance1Name
        {
            get { return _Allowance1Name; }
            set
            {
                if (object.Equals(_Allowance1Name, value))
                    return;
                _Allowance1Name = value;
                RaisePropertyChanged(() => Allowance1Name);
            }
        }

        private string _Allowance2Name;
        /// <summary>
        /// 取得及び設定するタイトル(手当て2)
        /// </summary>
        public string Allowance2Name
        {
            get { return _Allowance2Name; }
            set
            {
                if (object.Equals(_Allowance2Name, value))
                    return;
                _Allowance2Name = value;
                RaisePropertyChanged(() => Allowance2Name);
            }
        }

        private DriverBill _Bill;
        /// <summary>
        /// 取得及び設定する請求書
        /// </summary>
        public DriverBill Bill
        {
            get { return _Bill; }
            set
            {
                if (object.Equals(_Bill, value))
                    return;
                _Bill = value;
                RaisePropertyChanged(() => Bill);

                // Both figures are cleared before the null check, so assigning a null bill does
                // not leave the previous bill's totals on screen.
                Carryover = 0m;
                DiscountTotal = 0m;
                if (_Bill != null)
                {
                    // The unfiltered rows must be loaded before SetDetails runs, because
                    // SetDetails only filters OriginDetails and has no other source of rows.
                    OriginDetails = DriverBillDetails.Create(_Bill.DriverId, _Bill.BeginDate, _Bill.EndDate, true);
                    SetDetails();
                    // The allowances are attached and AgreedPercent is zeroed before Calculate, so
                    // the recalculated totals include this driver's allowances and no agreed
                    // percentage.
                    _Bill.OriginAllowances = BillAllowances.Create(_Bill.DriverId);
                    _Bill.AgreedPercent = 0m;
                    _Bill.Calculate();

                    // GetPrice fills this array through the ref argument. Issue and ShowCarryOver
                    // later join its entries with newlines to list the slips.
                    String[] carryOver = null;
                    Period = $"{_Bill.BeginDate} ～ {_Bill.EndDate}";
                    Carryover = DriverBillCarryOver.GetPrice(_Bill.DriverId, _Bill.EndDate, ref carryOver);
                    Carryovers = carryOver;
                    // Sums the four discounts and the deduction. For example, Discount1 = 500,
                    // Discount2 = 300, the rest 0 and Deduction = 200 give DiscountTotal = 1000.
                    DiscountTotal = _Bill.Discount1 + _Bill.Discount2 + _Bill.Discount3 + _Bill.Discount4 +
                        _Bill.Deduction;
                    // Runs after Calculate so the tax is looked up with the current SubTotal and
                    // the bill's end date.
                    var tax = Tax.Create(Bill.EndDate, _Bill.SubTotal);
                    // The "0" format prints the rate with no decimal places, so a rate of 10 shows
                    // as 消費税(10％) (G).
                    TaxLabel = string.Format("消費税({0:0}％) (G)", tax.Rate);
                    // The page caption depends on the position of the new Bill in the list, so it
                    // is refreshed here.
                    SetPageNumber();
                    // This runs after Carryover is set, so ShowCarryOverCommand re-evaluates
                    // against the new value. DrawupBill and Issue also re-check the new bill's
                    // IsIssued.
                    RaiseCanExecuteChanged();

                    // Keeps DiscountTotal in step when the bill's discounts or deduction change
                    // after loading. Any property name containing "Discount" triggers a recompute.
                    var bill_listener = new PropertyChangedWeakEventListener(_Bill, (sender, e) =>
                    {
                        if (e.PropertyName == "Deduction" || e.PropertyName.Contains("Discount"))
                        {
                            DiscountTotal = _Bill.Discount1 + _Bill.Discount2 + _Bill.Discount3 + _Bill.Discount4 +
                            _Bill.Deduction;
                        }
                    });
                    // The listener is owned by the view model's CompositeDisposable and is
                    // released when the view model is disposed.
                    CompositeDisposable.Add(bill_listener);
                }
            }
        }

        private IEnumerable<DriverBill> _Bills;
        /// <summary>
        /// Holds the list exactly as assigned, while _Bills holds a deep copy. Paging, GetIndex and
        /// the page count all work on this list, so Bill must be one of its elements for its index
        /// to be found.
        /// </summary>
        private IEnumerable<DriverBill> _OriginBills;
        /// <summary>
        /// 取得及び設定する請求対象ドライバー一覧
        /// </summary>
        public IEnumerable<DriverBill> Bills
        {
            get { return _Bills; }
            set
            {
                if (object.Equals(_Bills, value))
                    return;
                _OriginBills = value;
                // The exposed Bills holds copies, so edits made through it do not reach the
                // caller's bill objects.
                _Bills = CommonModule.DeepCopy(value);
                RaisePropertyChanged(() => Bills);
                // The caption and the commands are refreshed because the list that Bill is
                // positioned in has changed.
                SetPageNumber();
                RaiseCanExecuteChanged();
            }
        }

        private IEnumerable<Biller> _Billers;
        /// <summary>
        /// 取得及び設定する請求元
        /// </summary>
        public IEnumerable<Biller> Billers
        {
            get { return _Billers; }
            set
            {
                if (object.Equals(_Billers, value))
                    return;
                _Billers = value;
                RaisePropertyChanged(() => Billers);
            }
        }

        /// <summary>
        /// Comes from DriverBillCarryOver.GetPrice for the bill's driver and end date. A nonzero
        /// value makes Issue ask for confirmation first and enables ShowCarryOverCommand.
        /// </summary>
        private decimal _Carryover;
        /// <summary>
        /// 取得及び設定する持ち越し伝票件数
        /// </summary>
        public decimal Carryover
        {
            get { return _Carryover; }
            set
            {
                if (_Carryover == value)
                    return;
                _Carryover = value;
                RaisePropertyChanged(() => Carryover);
            }
        }

        private String[] _Carryovers;
        /// <summary>
        /// 取得及び設定する持ち越し伝票件数
        /// </summary>
        public String[] Carryovers
        {
            get { return _Carryovers; }
            set
            {
                if (_Carryovers == value)
                    return;
                _Carryovers = value;
                RaisePropertyChanged(() => Carryovers);
            }
        }

        /// <summary>
        /// Rows bound to the grid. This is either OriginDetails itself or a filtered copy of it,
        /// chosen by IsShowNoCharge in SetDetails.
        /// </summary>
        private IEnumerable<DriverBillDetail> _Details;
        /// <summary>
        /// 取得及び設定する請求内訳
        /// </summary>
        public IEnumerable<DriverBillDetail> Details
        {
            get { return _Details; }
            set
            {
                if (object.Equals(_Details, value))
                    return;
                _Details = value;
                RaisePropertyChanged(() => Details);
            }
        }

        private string _Discount1Name;
        /// <summary>
        /// 取得及び設定するタイトル(値引1)
        /// </summary>
        public string Discount1Name
        {
            get { return _Discount1Name; }
            set
            {
                if (object.Equals(_Discount1Name, value))
                    return;
                _Discount1Name = value;
                RaisePropertyChanged(() => Discount1Name);
            }
        }

        private string _Discount2Name;
        /// <summary>
        /// 取得及び設定するタイトル(値引2)
        /// </summary>
        public string Discount2Name
        {
            get { return _Discount2Name; }
            set
            {
                if (object.Equals(_Discount2Name, value))
                    return;
                _Discount2Name = value;
                RaisePropertyChanged(() => Discount2Name);
            }
        }

        private string _Discount3Name;
        /// <summary>
        /// 取得及び設定するタイトル(値引3)
        /// </summary>
        public string Discount3Name
        {
            get { return _Discount3Name; }
            set
            {
                if (object.Equals(_Discount3Name, value))
                    return;
                _Discount3Name = value;
                RaisePropertyChanged(() => Discount3Name);
            }
        }

        private string _Discount4Name;
        /// <summary>
        /// 取得及び設定するタイトル(値引4)
        /// </summary>
        public string Discount4Name
        {
            get { return _Discount4Name; }
            set
            {
                if (object.Equals(_Discount4Name, value))
                    return;
                _Discount4Name = value;
                RaisePropertyChanged(() => Discount4Name);
            }
        }

        /// <summary>
        /// Recomputed both when Bill is assigned and from the bill's property-change listener. It
        /// is reset to 0 whenever Bill changes.
        /// </summary>
        private decimal _DiscountTotal;
        /// <summary>
        /// 取得及び設定する値引対象者額計
        /// </summary>
        public decimal DiscountTotal
        {
            get { return _DiscountTotal; }
            set
            {
                if (_DiscountTotal == value)
                    return;
                _DiscountTotal = value;
                RaisePropertyChanged(() => DiscountTotal);
            }
        }

        private Driver _Driver;
        /// <summary>
        /// 取得及び設定するドライバー
        /// </summary>
        public Driver Driver
        {
            get { return _Driver; }
            set
            {
                if (object.Equals(_Driver, value))
                    return;
                _Driver = value;
                RaisePropertyChanged(() => Driver);
                // A null driver leaves ValidPeriod unchanged.
                if (_Driver != null)
                {
                    ValidPeriod = _Driver.Period;
                }
            }
        }

        private string _DriverAdvanceName;
        /// <summary>
        /// 取得及び設定する立替額項目名
        /// </summary>
        public string DriverAdvanceName
        {
            get { return _DriverAdvanceName; }
            set
            {
                if (object.Equals(_DriverAdvanceName, value))
                    return;
                _DriverAdvanceName = value;
                RaisePropertyChanged(() => DriverAdvanceName);
            }
        }

        private string _Extra1Name;
        /// <summary>
        /// 取得及び設定するタイトル(割増1)
        /// </summary>
        public string Extra1Name
        {
            get { return _Extra1Name; }
            set
            {
                if (object.Equals(_Extra1Name, value))
                    return;
                _Extra1Name = value;
                RaisePropertyChanged(() => Extra1Name);
            }
        }

        private string _Extra2Name;
        /// <summary>
        /// 取得及び設定するタイトル(割増2)
        /// </summary>
        public string Extra2Name
        {
            get { return _Extra2Name; }
            set
            {
                if (object.Equals(_Extra2Name, value))
                    return;
                _Extra2Name = value;
                RaisePropertyChanged(() => Extra2Name);
            }
        }

        private string _Extra3Name;
        /// <summary>
        /// 取得及び設定するタイトル(割増3)
        /// </summary>
        public string Extra3Name
        {
            get { return _Extra3Name; }
            set
            {
                if (object.Equals(_Extra3Name, value))
                    return;
                _Extra3Name = value;
                RaisePropertyChanged(() => Extra3Name);
            }
        }

        private string _Extra4Name;
        /// <summary>
        /// 取得及び設定するタイトル(割増4)
        /// </summary>
        public string Extra4Name
        {
            get { return _Extra4Name; }
            set
            {
                if (object.Equals(_Extra4Name, value))
                    return;
                _Extra4Name = value;
                RaisePropertyChanged(() => Extra4Name);
            }
        }

        private bool _IsEnterAgreedDiscount;
        /// <summary>
        /// 取得及び設定する契約料入力フラグ
        /// </summary>
        public bool IsEnterAgreedDiscount
        {
            get { return _IsEnterAgreedDiscount; }
            set
            {
                if (_IsEnterAgreedDiscount == value)
                    return;
                _IsEnterAgreedDiscount = value;
                RaisePropertyChanged(() => IsEnterAgreedDiscount);
            }
        }

        private bool _IsEnterSubtotal;
        /// <summary>
        /// 取得及び設定する小計入力フラグ
        /// </summary>
        public bool IsEnterSubtotal
        {
            get { return _IsEnterSubtotal; }
            set
            {
                if (_IsEnterSubtotal == value)
                    return;
                _IsEnterSubtotal = value;
                RaisePropertyChanged(() => IsEnterSubtotal);
            }
        }

        private bool _IsEnterTax;
        /// <summary>
        /// 取得及び設定する消費税入力フラグ
        /// </summary>
        public bool IsEnterTax
        {
            get { return _IsEnterTax; }
            set
            {
                if (_IsEnterTax == value)
                    return;
                _IsEnterTax = value;
                RaisePropertyChanged(() => IsEnterTax);
            }
        }

        private bool _IsEnterTotal;
        /// <summary>
        /// 取得及び設定する請求金額(A)入力フラグ
        /// </summary>
        public bool IsEnterTotal
        {
            get { return _IsEnterTotal; }
            set
            {
                if (_IsEnterTotal == value)
                    return;
                _IsEnterTotal = value;
                RaisePropertyChanged(() => IsEnterTotal);
            }
        }

        private bool _IsHomeDelivery;
        /// <summary>
        /// 取得及び設定する 宅急便内訳表示 を示す値
        /// </summary>
        public bool IsHomeDelivery
        {
            get { return _IsHomeDelivery; }
            set
            {
                // There is no equality check, so each assignment raises PropertyChanged even when
                // the value is unchanged.
                _IsHomeDelivery = value;
                RaisePropertyChanged(() => IsHomeDelivery);
            }
        }

        private bool _IsIssued;
        /// <summary>
        /// 取得及び設定する 請求書発行済表示 を示す値
        /// </summary>
        public bool IsIssued
        {
            get { return _IsIssued; }
            set
            {
                _IsIssued = value;
                RaisePropertyChanged(() => IsIssued);
            }
        }

        private bool _IsNotHomeDelivery;
        /// <summary>
        /// 取得及び設定する 宅急便以外 を示す値
        /// </summary>
        public bool IsNotHomeDelivery
        {
            get { return _IsNotHomeDelivery; }
            set
            {
                _IsNotHomeDelivery = value;
                RaisePropertyChanged(() => IsNotHomeDelivery);
            }
        }

        private bool _IsShowNoCharge;
        /// <summary>
        /// 取得及び設定するNC 表示 を示す値
        /// </summary>
        public bool IsShowNoCharge
        {
            get { return _IsShowNoCharge; }
            set
            {
                if (_IsShowNoCharge == value)
                    return;
                _IsShowNoCharge = value;
                RaisePropertyChanged(() => IsShowNoCharge);
                // Changing the NC option re-filters the current bill's rows immediately.
                SetDetails();
            }
        }

        /// <summary>
        /// Does not raise PropertyChanged. It only serves as the unfiltered source that SetDetails
        /// reads.
        /// </summary>
        private IEnumerable<DriverBillDetail> _OriginDetails;
        /// <summary>
        /// 取得及び設定する元の請求内訳
        /// </summary>
        public IEnumerable<DriverBillDetail> OriginDetails
        {
            get { return _OriginDetails; }
            set
            {
                if (object.Equals(_OriginDetails, value))
                    return;
                _OriginDetails = value;
            }
        }

        private string _PageCaption;
        /// <summary>
        /// 取得及び設定するページキャプション
        /// </summary>
        public string PageCaption
        {
            get { return _PageCaption; }
            set
            {
                if (object.Equals(_PageCaption, value))
                    return;
                _PageCaption = value;
                RaisePropertyChanged(() => PageCaption);
            }
        }

        private string _Period;
        /// <summary>
        /// 取得及び設定する請求対象期間
        /// </summary>
        public string Period
        {
            get { return _Period; }
            set
            {
                if (object.Equals(_Period, value))
                    return;
                _Period = value;
                RaisePropertyChanged(() => Period);
            }
        }

        private Biller _SelectedBiller;
        /// <summary>
        /// 取得及び設定する選択された請求元
        /// </summary>
        public Biller SelectedBiller
        {
            get { return _SelectedBiller; }
            set
            {
                if (object.Equals(_SelectedBiller, value))
                    return;
                _SelectedBiller = value;
                RaisePropertyChanged(() => SelectedBiller);
            }
        }

        private DateTime _SubmitDate;
        /// <summary>
        /// 取得及び設定する締日
        /// </summary>
        public DateTime SubmitDate
        {
            get { return _SubmitDate; }
            set
            {
                if (_SubmitDate == value)
                    return;
                _SubmitDate = value;
                RaisePropertyChanged(() => SubmitDate);
            }
        }

        private string _TaxLabel;
        /// <summary>
        /// 取得及び設定する消費税ラベル
        /// </summary>
        public string TaxLabel
        {
            get { return _TaxLabel; }
            set
            {
                if (_TaxLabel == value)
                    return;
                _TaxLabel = value;
                RaisePropertyChanged(() => TaxLabel);
            }
        }

        private string _ValidPeriod;
        /// <summary>
        /// 取得及び設定する 有効期限
        /// </summary>
        public string ValidPeriod
        {
            get { return _ValidPeriod; }
            set
            {
                if (object.Equals(_ValidPeriod, value))
                    return;
                _ValidPeriod = value;
                RaisePropertyChanged(() => ValidPeriod);
            }
        }

        private ListenerCommand<bool?> _AllowanceCommand;
        /// <summary>
        /// 取得及び設定する手当の指定を行う コマンド
        /// </summary>
        public ListenerCommand<bool?> AllowanceCommand
        {
            get
            {
                if (_AllowanceCommand == null)
                    _AllowanceCommand = new ListenerCommand<bool?>(Allowance);
                return _AllowanceCommand;
            }
        }
        /// <summary>
        /// Opens the allowance dialog for this view model through a Livet TransitionMessage with
        /// the key "AllowanceCommand". The dialog's view model is disposed as soon as Raise
        /// returns.
        /// </summary>
        private void Allowance(bool? restrictTax)
        {
            try
            {
                using (var vm = new DriverAllowanceViewModel(this))
                {
                    Messenger.Raise(new Livet.Messaging.TransitionMessage(vm, "AllowanceCommand"));
                }
            }
            catch (Exception exp)
            {
                // A temporary topmost window owns the error box so the box appears above other
                // windows. The window is closed as soon as the box is dismissed.
                var owner = new Window() { Topmost = true };
                MessageBox.Show(owner,
                    $"{exp.Message}\n-----------------------------------\n{exp.StackTrace}");
                owner.Close();
            }
        }

        private ViewModelCommand _DrawupBillCommand;
        /// <summary>
        /// 取得及び設定する 請求書印刷 を行うコマンドを示す値
        /// </summary>
        public ViewModelCommand DrawupBillCommand
        {
            get
            {
                if (_DrawupBillCommand == null)
                    _DrawupBillCommand = new ViewModelCommand(DrawupBill, CanDrawupBill);
                return _DrawupBillCommand;
            }
        }
        /// <summary>
        /// Printing is only allowed while a bill is loaded and not yet issued. After Issue
        /// succeeds, this returns false.
        /// </summary>
        private bool CanDrawupBill()
        {
            if (Bill == null)
                return false;
            return !Bill.IsIssued;
        }
        private void DrawupBill()
        {
            var owner = new Window() { Topmost = true };
            // The default button is No, so pressing Enter cancels. This path only prints and does
            // not register anything.
            var answer = MessageBox.Show(owner,
                "請求書を印刷します。(請求情報は登録しません)\nよろしいですか?",
                "請求書印刷", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
            owner.Close();
            if (answer != MessageBoxResult.Yes)
                return;

            // The submit date and driver type are copied onto the bill before Drawup so the
            // reports print them. Driver must be non-null here.
            Bill.SubmitDate = SubmitDate;
            Bill.DriverType = Driver.DriverType;
            Drawup();
        }

        private ViewModelCommand _IssueCommand;
        /// <summary>
        /// 取得及び設定する 請求書発行 を行うコマンドを示す値
        /// </summary>
        public ViewModelCommand IssueCommand
        {
            get
            {
                if (_IssueCommand == null)
                    _IssueCommand = new ViewModelCommand(Issue, CanIssue);
                return _IssueCommand;
            }
        }
        /// <summary>
        /// Uses the same rule as CanDrawupBill, so issuing and printing are both disabled together
        /// once the bill is issued.
        /// </summary>
        private bool CanIssue()
        {
            if (Bill == null)
                return false;
            return !Bill.IsIssued;
        }
        private void Issue()
        {
            // When unconfirmed slips exist up to the closing date, they are listed and the user
            // must confirm before the normal issue prompt appears.
            if (Carryover != 0m)
            {
                if (MessageWindow.Show("締日以前に下記の未確定伝票が存在します。\nこのまま発行してよろしいですか?",
                    String.Join("\n", Carryovers), "請求書印刷", MessageBoxButton.YesNo, MessageBoxImage.Exclamation) != MessageBoxResult.Yes)
                    return;
            }

            var owner = new Window() { Topmost = true };
            var answer = MessageBox.Show(owner,
                "請求書を発行します。(請求情報も同時に登録します)\nよろしいですか?",
                "請求書印刷", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
            owner.Close();
            if (answer != MessageBoxResult.Yes)
                return;

            Bill.SubmitDate = SubmitDate;
            Bill.DriverType = Driver.DriverType;
            // The reports are printed and the bill is marked issued only when registration reports
            // success. If it fails, the bill stays printable and issuable.
            if (Regist())
            {
                Drawup();
                Bill.IsIssued = true;
                IsIssued = true;
                // After IsIssued is set, this disables DrawupBill and Issue for the bill.
                RaiseCanExecuteChanged();
            }
        }

        private ViewModelCommand _NextCommand;
        /// <summary>
        /// 取得及び設定する 次 を行うコマンドを示す値
        /// </summary>
        public ViewModelCommand NextCommand
        {
            get
            {
                if (_NextCommand == null)
                    _NextCommand = new ViewModelCommand(NextMethod, CanNext);
                return _NextCommand;
            }
        }
        private bool CanNext()
        {
            if (Bills == null)
                return false;
            if (Bill == null)
                return false;
            // With 5 bills, index 3 allows a next step (3 < 4) and index 4 does not.
            return GetIndex() < Bills.Count() - 1;
        }
        private void NextMethod()
        {
            if (_OriginBills == null)
                return;
            if (Bills == null)
                return;

            // IsWorking is raised while the next bill loads, and the finally block clears it even
            // if loading throws.
            IsWorking = true;
            try
            {
                var index = GetIndex();
                if (index < Bills.Count() - 1)
                {
                    // Takes the entry from _OriginBills rather than the copied Bills, so GetIndex,
                    // which searches _OriginBills, can locate the new Bill. The Bill setter then
                    // reloads all of the bill's figures.
                    Bill = _OriginBills.ElementAt(index + 1);
                    // Reloads the driver for the new bill, which also refreshes ValidPeriod.
                    Driver = Driver.Create(Bill.DriverId);
                }
            }
            finally
            {
                IsWorking = false;
                // These two commands are not part of RaiseCanExecuteChanged, so they are refreshed
                // explicitly after every move.
                PreviewCommand.RaiseCanExecuteChanged();
                NextCommand.RaiseCanExecuteChanged();
            }
        }

        private ViewModelCommand _PreviewCommand;
        /// <summary>
        /// 取得及び設定する 前 を行うコマンドを示す値
        /// </summary>
        public ViewModelCommand PreviewCommand
        {
            get
            {
                if (_PreviewCommand == null)
                    _PreviewCommand = new ViewModelCommand(Preview, CanPreview);
                return _PreviewCommand;
            }
        }
        private bool CanPreview()
        {
            if (Bills == null)
                return false;
            if (Bill == null)
                return false;
            var index = GetIndex();
            // Stepping back is possible from any position after the first, for example from index
            // 1 back to index 0.
            return 0 < index;
        }
        private void Preview()
        {
            if (_OriginBills == null)
                return;
            if (Bills == null)
                return;

            IsWorking = true;
            try
            {
                var index = GetIndex();
                if (index > 0)
                {
                    // Mirrors NextMethod: it takes the entry from _OriginBills so that the index
                    // lookup still finds it.
                    Bill = _OriginBills.ElementAt(index - 1);
                    Driver = Driver.Create(Bill.DriverId);
                }
            }
            finally
            {
                IsWorking = false;
                PreviewCommand.RaiseCanExecuteChanged();
                NextCommand.RaiseCanExecuteChanged();
            }
        }

        private ViewModelCommand _PrintCommand;
        /// <summary>
        /// 取得及び設定する 印刷と同等の操作 を行うコマンド
        /// </summary>
        public ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                    _PrintCommand = new ViewModelCommand(Print, CanGridCommandExecute);
                return _PrintCommand;
            }
        }
        private async void Print()
        {
            // A wait cursor and IsWorking are shown while the preview is built and while its modal
            // window stays open.
            Mouse.OverrideCursor = Cursors.Wait;
            IsWorking = true;
            await Task.Run(() =>
            {
                // The report and preview window are WPF objects, so they are built on the UI
                // thread through the dispatcher at Send priority.
                Application.Current.Dispatcher.Invoke(() =>
                {
                    var report = new Report();
                    // Mosaic pagination continues grid columns that do not fit the page width onto
                    // additional pages.
                    report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
                    report.ReportSettings.Margin = new Thickness(10, 30, 24, 30);
                    report.ReportSettings.PageOrientation = PageOrientation.Portrait;
                    // Embeds the live grid, so the preview shows the rows and columns as they
                    // currently appear on screen.
                    var newSection = new EmbeddedVisualReportSection(DataPresenter);
                    report.Sections.Add(newSection);
                    PreviewWindow prewWindow = new PreviewWindow(Title);
                    // The page footer comes from the application resource named "FooterTemplate".
                    report.PageFooterTemplate = (System.Windows.DataTemplate)Application.Current.Resources["FooterTemplate"];
                    prewWindow.Preview.GeneratePreview(report, false, true);
                    // ShowDialog blocks until the preview is closed. Only then does the awaited
                    // task finish and the cursor get restored.
                    prewWindow.ShowDialog();
                }, System.Windows.Threading.DispatcherPriority.Send);
            });

            IsWorking = false;
            Mouse.OverrideCursor = null;
        }

        private ViewModelCommand _ShowCarryOverCommand;
        /// <summary>
        /// 取得及び設定する前日までに締日を迎えた未確定伝票を表示する コマンドを示す値
        /// </summary>
        public ViewModelCommand ShowCarryOverCommand
        {
            get
            {
                if (_ShowCarryOverCommand == null)
                    _ShowCarryOverCommand = new ViewModelCommand(ShowCarryOver, CanShowCarryOver);
                return _ShowCarryOverCommand;
            }
        }
        public bool CanShowCarryOver()
        {
            if (IsWorking)
                return false;
            // The list can only be shown when carry-over slips exist and no other work is running.
            return Carryover != 0m;
        }
        public void ShowCarryOver()
        {
            // Shows the slip texts gathered by GetPrice when the bill was loaded, one per line.
            MessageWindow.Show("締日以前に下記の未確定伝票が存在します。", String.Join("\n", Carryovers), "未確定伝票一覧");
        }

        #endregion

        #region Methods

        /// <summary>
        /// グリッドの場合の実行可否判定
        /// </summary>
        /// <returns>実行が可能な場合は true</returns>
        private bool CanGridCommandExecute()
        {
            // Grid commands are blocked while other work is running.
            if (IsWorking)
                return false;
            if (DataPresenter == null)
                return false;
            if (!DataPresenter.Records.Any())
                return false;

            // The check runs against filtered-in rows, so a grid filter that hides every row
            // disables printing even though records exist.
            return DataPresenterHelper.GetFilteredInItems<DriverBillDetail>(DataPresenter).Any();
        }

        /// <summary>
        /// 画面をプレビュー表示する
        /// </summary>
        private void Drawup()
        {
            // The preview title names the current driver, so Driver must be set before either
            // print path runs.
            string reportTitle = "請求書発行 - [" + Driver.Name + "]";
            IEnumerable<DriverBillDetail> details = null;

            if (DataPresenter != null && DataPresenter.ViewableRecords != null)
            {
                // Takes the rows that pass the grid's current filter, as an array, so the printed
                // details match what is shown. Without a grid, details stays null.
                details = DataPresenterHelper.GetFilteredInItems<DriverBillDetail>(DataPresenter).ToArray();
            }

            // When prices are visible, the detailed bill report receives the detail rows.
            // Otherwise a report without details is used and no rows are passed.
            if (SystemInfo.IsDriverBillPriceVisible)
            {
                using (DriverBillReport report = new DriverBillReport(SelectedBiller, Driver, false, true, false))
                {
                    report.OperatorInfo = OperatorInfo;
                    report.Bill = Bill;
                    report.Details = details;
                    ReportWindow.PrintPreview(report, reportTitle, OperatorInfo, false);
                }
            }
            else
            {
                // This report is given only the bill, not the detail rows.
                using (DriverBillNoDatailReport report = new DriverBillNoDatailReport(this.SelectedBiller, this.Driver, false, false))
                {
                    report.Bill = this.Bill;
                    report.OperatorInfo = OperatorInfo;
                    ReportWindow.PrintPreview(report, reportTitle, OperatorInfo, false);
                }
            }

            // Unless this system setting is on, a second DriverBillReport with different
            // constructor flags is previewed after the first one. Each report is disposed once its
            // preview returns.
            if (!SystemInfo.IsDalronoDriverBillRerport)
            {
                using (DriverBillReport report = new DriverBillReport(SelectedBiller, Driver, false, false, false))
                {
                    report.OperatorInfo = OperatorInfo;
                    report.Bill = Bill;
                    report.Details = details;
                    ReportWindow.PrintPreview(report, reportTitle, OperatorInfo, false);
                }
            }
        }

        /// <summary>
        /// ViewModel を初期化する。
        /// </summary>
        public void Initialize()
        {
            // Nothing is initialized without SystemInfo, so the item name, biller list and submit
            // date keep their defaults.
            if (!SystemInfo.HasInstance)
                return;

            // A system setting chooses the caption for the advance column.
            if (SystemInfo.IsChangeAdvanceToTollwayOfDriverBill)
            {
                DriverAdvanceName = "高速料金";
            }
            else
            {
                DriverAdvanceName = "立替額";
            }
            // Defaults to the first biller. If the list is null or empty, SelectedBiller stays
            // unset.
            Billers = Belmeren.dss.Business.Billers.Create();
            if (Billers != null && Billers.Any())
            {
                SelectedBiller = Billers.First();
            }
            // The submit date is taken from ServerDate.Now(), and printing and issuing later copy
            // it onto the bill.
            SubmitDate = ServerDate.Now();
        }

        /// <summary>
        /// Bill のインデックスを得る。<br />
        /// この ViewModel は、Bill が null の時は初期化されません。<br />
        /// 本メソッドでは、初期チェックは行っていません。<br />
        /// この ViewModel でサポートされるメソッドの中では、呼ぶ前に初期化されていることが分かっていないと使えないとみなして下さい。
        /// </summary>
        /// <returns>Bill のインデックス</returns>
        private int GetIndex()
        {
            // Pairs each bill in _OriginBills with its zero-based position and takes the first
            // pair whose bill object.Equals the current Bill. For example, a Bill third in the
            // list gives position 2. _OriginBills must be non-null, or Select throws.
            var found = _OriginBills.Select((b, position) => (b, position))
                .FirstOrDefault(b => object.Equals(b.b, Bill));
            if (found.Equals((0, 0)))
                return -1;
            return found.position;
        }

        /// <summary>
        /// コマンドの実行可否判定の結果変更イベントを発生させます。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // Refreshes the base commands and the four commands that depend on the bill or the
            // grid. Next and Preview are refreshed separately by the paging methods.
            base.RaiseCanExecuteChanged();
            DrawupBillCommand?.RaiseCanExecuteChanged();
            IssueCommand?.RaiseCanExecuteChanged();
            PrintCommand?.RaiseCanExecuteChanged();
            ShowCarryOverCommand?.RaiseCanExecuteChanged();
        }

        private bool Regist()
        {
            // Registers the current bill under the logged-in operator's ID and returns whether the
            // register call succeeded.
            var register = new DriverBillRegister(Bill);
            return register.Regist(OperatorInfo.OperatorId);
        }

        /// <summary>
        /// 内部で利用するキャプションを設定する
        /// </summary>
        private void SetCaptions()
        {
            if (SystemInfo.HasInstance)
            {
                // The extra-charge captions get a 合計 suffix because those columns show totals. The
                // allowance and discount names are used as they are.
                Extra1Name = SystemInfo.DriverBillExtraCharge1 + "合計";
                Extra2Name = SystemInfo.DriverBillExtraCharge2 + "合計";
                Extra3Name = SystemInfo.DriverBillExtraCharge3 + "合計";
                Extra4Name = SystemInfo.DriverBillExtraCharge4 + "合計";
                Allowance1Name = SystemInfo.DriverBillAllowance1;
                Allowance2Name = SystemInfo.DriverBillAllowance2;
                Discount1Name = SystemInfo.DriverBillDiscountName1;
                Discount2Name = SystemInfo.DriverBillDiscountName2;
                Discount3Name = SystemInfo.DriverBillDiscountName3;
                Discount4Name = SystemInfo.DriverBillDiscountName4;
            }
        }

        /// <summary>
        /// NC 表示に合わせて表示する一覧の内容を変更する。
        /// </summary>
        private void SetDetails()
        {
            // Nothing can be filtered before a bill's rows are loaded.
            if (OriginDetails == null)
                return;
            if (IsShowNoCharge)
            {
                // With NC shown, the grid gets the unfiltered rows themselves.
                Details = OriginDetails;
                return;
            }
            // Hides rows where both Total and DriverAdvance are zero. A row with Total 0 and
            // DriverAdvance 300 stays visible, while a row with both at 0 is hidden.
            Details = OriginDetails.Where(d => d.Total != 0m || d.DriverAdvance != 0m).ToArray();
        }

        /// <summary>
        /// ページ数を設定する
        /// </summary>
        private void SetPageNumber()
        {
            if (_Bills == null)
            {
                // Without a list, the screen always reads as a single page.
                PageCaption = "01 / 01";
                return;
            }

            // GetIndex is zero-based, so one is added for display. The third of five bills shows
            // "3 / 5".
            var position = GetIndex() + 1;
            PageCaption = $"{position} / {_OriginBills.Count()}";
        }

        /// <summary>
        /// タイトルを決定する。
        /// </summary>
        protected override void SetTitle()
        {
            // The title is only set when operator info is present. Otherwise the previous Title is
            // kept.
            if (_OperatorInfo != null)
            {
                Title = "下払請求書発行 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }

        #endregion
    }
}
