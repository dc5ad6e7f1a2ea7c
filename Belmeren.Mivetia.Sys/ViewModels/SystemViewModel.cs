/*
 * Loads every system setting from SystemInfo into bindable properties, lets the user edit them,
 * and writes them all back through a SystemInfoUpdater when UpdateCommand runs. The constructor
 * calls SetData, which runs SetPriorities first and then one Set method per settings group; all
 * groups are skipped when SystemInfo has no instance. Setters for text that can be invalid record
 * a message in the inherited _errors dictionary, keyed by property name, and call
 * UpdateCommand.RaiseCanExecuteChanged so that CanUpdate, which requires Error to be empty, is
 * asked again. The four opening-time parts and the two schedule minute values are checked together
 * by ValidateOpenTime and ValidateSchedule, which also pad them to two digits. After a confirmed
 * save the view model sets CloseParent on its window and sends a close message.
 */
using Livet;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.Windows;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using System.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sys.ViewModels
{
    /// <summary>
    /// システム設定画面のViewModelクラスを表します。
    /// </summary>
    public sealed class SystemViewModel :
        BaseViewModel
    {
        /// <summary>
        /// Created in the constructor after SetData has run, so none of the loading methods can
        /// read it. Dispose drops the reference.
        /// </summary>
        private ChargeNamer _ChargeNamer;
        private String _Summary;
        private UInt32 _CustomerCodeDigitsLength;
        private Boolean _IsHiddenIncompleteCustomer;
        private String _OmitPrefecture1;
        private String _OmitPrefecture2;
        private String _OmitPrefecture3;
        private String _OmitPrefecture4;
        /// <summary>
        /// Default prefecture name. Each OmitPrefecture setter compares its value against this
        /// field through the Prefecture property, so SetAddress loads it before the four omit
        /// slots.
        /// </summary>
        private String _prefecture;
        private Int32 _AverageSpeed;
        private Int32 _BreakTime;
        private Int32 _DefaultLoadingAndUnloadingTime;
        private DateTimeFormatType _DeliverySpotScheduleFormat;
        private Boolean _IsBeginDeliverOverWriteGoal;
        private Boolean _IsFilterDriverGroup;
        private Boolean _IsFormatOfDriverInput;
        private Boolean _IsInstruction;
        private Boolean _IsShowNoteOfCustomerOnPhone;
        private Boolean _IsUseDriverStandbyMail;
        private Boolean _IsVisibleAgreedOfInstruction;
        private Boolean _IsVisibleClientOfInstruction;
        private Boolean _IsVisiblePriceOfInstruction;
        private Boolean _IsWebViewAccountData;
        private Boolean _IsWebAttendanceVisible;
        /// <summary>
        /// Comma-separated whole numbers such as "0,15,30,45,60". The setter keeps the text even
        /// when it fails a check, and the reason goes into _errors under "MovementTimePatternList".
        /// </summary>
        private String _MovementTimePatternList;
        private Int32 _RestInterval;
        private Boolean _ShowDeliveryWarningColor;
        private Boolean _ShowSendMailDialogForDelivery;
        private Int32 _AllowedMinutes;
        private Boolean _IsSearchDisplayedAddressNumber;
        private Boolean _IsSearchDoubleRoute;
        private Boolean _isUseTollway;
        /// <summary>
        /// The selected entry of _RouteCalcPriorities. Update reads its Id and casts it to Int32,
        /// so a selection has to exist before saving.
        /// </summary>
        private Priority _RouteCalcPriority;
        /// <summary>
        /// SetPriorities builds this list with two entries, Time at index 0 and Distance at index
        /// 1. SetMap picks an entry by index, and Dispose clears the list and drops it.
        /// </summary>
        private ObservableCollection<Priority> _RouteCalcPriorities;
        private Boolean _ShowMapControlOfInterrupt;
        private Boolean _ShowUseVICS;
        private Boolean _UseAllowedMinutes;
        private Boolean _UseVICS;
        /// <summary>
        /// Starts at -1. SetPrice replaces it with the parsed stored value, but SetPrice never runs
        /// when SystemInfo has no instance, so -1 then stays.
        /// </summary>
        private Int32 _PriceExtraIsShowDetail = -1;
        private Boolean _IsSalesAccountDiscount;
        private Boolean _IsSalesTollway;
        private Boolean _IsUseAreaPrice;
        private Boolean _IsWebPriceVisible;
        /// <summary>
        /// Holds the stored PriceExtraSalesAll number shifted down by one, as loaded by SetPrice.
        /// Update passes the shifted value on as it is.
        /// </summary>
        private Int32 _PriceExtraSalesAll;
        /// <summary>
        /// Left null until RoundTypes is first read. The getter then builds it once and reuses it
        /// on later reads.
        /// </summary>
        private Dictionary<RoundType, String> _RoundTypes;
        private Int32 _SalesAccountRoundType;
        private RoundType _TaxRoundType;
        /// <summary>
        /// Outside-price target flags. SetPriceOutside decodes them from the bit mask in
        /// SystemInfo.PriceOutsideTargets, and it sets the basic flag to true regardless of the
        /// mask.
        /// </summary>
        private Boolean _isOutsideAgent;
        private Boolean _isOutsideAssist;
        private Boolean _isOutsideBasic;
        private Boolean _isOutsideHand;
        private Boolean _isOutsideStorage;
        private Boolean _isOutsideOption;
        private Boolean _isOutsideOther;
        private Boolean _isOutsideStopat;
        private Boolean _isOutsideWait;
        private Boolean _isUsePriceOutside;
        /// <summary>
        /// The digit and round fields below hold list indexes, not stored values. A round index is
        /// 0 for floor, 1 for ceil and 2 for round. A digit index is 0, 1 or 2 for a stored digit
        /// of 0, 10 or 100.
        /// </summary>
        private Int32 _priceOutsideDigit;
        private Int32 _priceOutsideRound;
        private Int32 _priceExtraRound;
        private Int32 _priceExtraDigit;
        /// <summary>
        /// Extra-charge target flags. SetPriceExtra decodes them from the PriceExtraTargets bit
        /// mask and forces the basic flag to true.
        /// </summary>
        private Boolean _isExtraBasic;
        private Boolean _isExtraOutside;
        private Boolean _isExtraStopat;
        private Boolean _isExtraWait;
        private Boolean _isExtraAgent;
        private Boolean _isExtraHand;
        private Boolean _isExtraStorage;
        private Boolean _isExtraAssist;
        private Boolean _isExtraOption;
        private Boolean _isExtraOther;
        /// <summary>
        /// The schedule minutes are kept as text so the field can hold exactly what was typed. Both
        /// start as "00", so ValidateSchedule can parse both from the first assignment onward.
        /// </summary>
        private String _defDeliverSchduleMinuits = "00";
        private String _DefReceiptSchduleMinuits = "00";
        /// <summary>
        /// Filled from SystemInfo.Reserves by SetReserves. Stays null when there is no SystemInfo
        /// instance.
        /// </summary>
        private IEnumerable<Reserve> _Reserves;
        /// <summary>
        /// The four opening-time parts are text that starts at "00". ValidateOpenTime can therefore
        /// parse all four before SetOrder replaces them one at a time.
        /// </summary>
        private String _EndHour = "00";
        private String _EndMinute = "00";
        private String _StartHour = "00";
        private String _StartMinute = "00";
        /// <summary>
        /// CustomerFirstFocus and the two reserve defaults are plain Int32 values copied from
        /// SystemInfo in SetOrder and sent back unchanged by Update.
        /// </summary>
        private Int32 _CustomerFirstFocus;
        private Int32 _DefaultDeliverReserve;
        private Int32 _DefaultReceiptReserve;
        private DefaultAccountDateType _DefaultAccountDateType;
        /// <summary>
        /// Display-name maps for the two selectors, built on first read by DefaultAccountDateTypes
        /// and DefaultBillReportTypes.
        /// </summary>
        private Dictionary<DefaultAccountDateType, string> _DefaultAccountDateTypes;
        private DefaultBillReportType _DefaultBillReportType;
        private Dictionary<DefaultBillReportType, string> _DefaultBillReportTypes;
        private String _defaultOrderNote;
        private Boolean _DontCopyClientToRecipt;
        /// <summary>
        /// SetOrder fills this with six fixed terms. _OrderHistoryTerm is chosen from this list,
        /// and Update sends only its Term.
        /// </summary>
        private ObservableCollection<OrderHistoryTerm> _HistoryTerms;
        private Boolean _isCopyAccountNote;
        private Boolean _isCopyOrderNote;
        private Boolean _IsCustomerLocked;
        private Boolean _isEnterFromTelephoneToSearch;
        private Boolean _IsFixedCustomer;
        private Boolean _IsNarrowSearchCustomerTelephone;
        private Boolean _IsRequiredCustomerKana;
        private Boolean _IsRequiredCustomerName;
        private Boolean _IsSearchCustomerAllType;
        private Boolean _IsUseOrderHistoryWindow;
        private Boolean _IsValidateAccountDate;
        private Boolean _IsValidateDeliverInfo;
        private Boolean _IsValidateDuplicateCustomer;
        private Boolean _IsValidateUpdateCustomerInfo;
        private Boolean _LockedAgreedValue;
        private OrderHistoryTerm _OrderHistoryTerm;
        private Boolean _UsePackingAndWeight;
        /// <summary>
        /// Replaced in SetBilling by the result of Billers.Create. _DefaultBiller is a separate
        /// Int32 that is never looked up in this list.
        /// </summary>
        private ObservableCollection<Biller> _Billers;
        private String _CarryOverName;
        private Int32 _DefaultBiller;
        private Boolean _IsHiddenPayment;
        private Boolean _IsShowTaxOfBillHeader;
        private Boolean _IsVisibleBillPeriod;
        private Boolean _IsVisibleBillPrintDateTime;
        private Boolean _IsVisibleBillPrintOperator;
        private Boolean _IsVisibleBillSeal;
        private Boolean _IsVisibleCarryOver;
        private Boolean _IsVisiblePayPlanDate;
        private Boolean _IsVisiblePresentBalance;
        private Boolean _IsVisiblePreviousAdjustment;
        private Boolean _IsVisiblePreviousCharge;
        private Boolean _IsVisiblePreviousReceipt;
        private Boolean _IsVisibleTotalTaxOnFooter;
        private String _PresentBalanceName;
        private String _PresentChargeName;
        private String _PreviousAdjustmentName;
        private String _PreviousChargeName;
        private String _PreviousReceiptName;
        private Boolean _ShowNoChargeOfBillDetail;
        private Boolean _ShowSealAllPages;
        private Boolean _UseReceiptAdjustment;
        private String _DriverBillDiscountName1;
        private String _DriverBillDiscountName2;
        private String _DriverBillDiscountName3;
        private String _DriverBillDiscountName4;
        private String _DriverBillSummary;
        private String _DriverBillTitle1;
        private String _DriverBillTitle2;
        /// <summary>
        /// The selected driver sort order. The display list in _DriverComboBoxSortTypes is built
        /// independently of SystemInfo by SetDriverComboBoxSortTypes.
        /// </summary>
        private DriverComboBoxSortType _DriverComboBoxSortType;
        private ObservableCollection<DriverSortType> _DriverComboBoxSortTypes;
        private Boolean _IsChangePatternToCarNumberOfDriverBill;
        private Boolean _isDriverBillPriceVisible;
        private Boolean _IsDriverBillSalesVisible;
        private Boolean _IsDriverSalesVisible;
        private Boolean _IsPostalAddressOfDriverBill;
        /// <summary>
        /// The four extra-charge names and two allowance names must not be empty. Their setters
        /// record an error for empty text, and Update sends the extra charges under
        /// RiderBillExtraCharge names.
        /// </summary>
        private String _driverBillExtraCharge1;
        private String _driverBillExtraCharge2;
        private String _driverBillExtraCharge3;
        private String _driverBillExtraCharge4;
        private String _RiderBillAllowance1;
        private String _RiderBillAllowance2;
        private Boolean _ShowNoChargeOfDriverBillDetail;
        private Boolean _ShowDepositAmountInSalesList;
        /// <summary>
        /// CSV output settings. The setter compares _CsvEncoding by reference. _CsvSeparator is 0
        /// for comma and 1 for tab. _Encodings offers UTF-8 and Shift JIS.
        /// </summary>
        private Encoding _CsvEncoding;
        private Int32 _CsvSeparator;
        private ObservableCollection<EncodingItem> _Encodings;
        private Boolean _IsCsvQuote;
        /// <summary>
        /// Both commands are created on the first read of their properties and then reused.
        /// </summary>
        private ViewModelCommand _DefaultOpenTimeCommand;
        private ViewModelCommand _UpdateCommand;

        /// <summary>
        /// SystemViewModel クラスの新しいインスタンスを生成します。
        /// </summary>
        public SystemViewModel()
        {
            // Builds the summary text. It reads only SystemInfo and needs nothing else from this
            // class.
            SetSummary();
            // Loads every settings group through the property setters, so validation and change
            // notifications already run here. _errors therefore reflects the stored data before
            // the view shows anything.
            SetData();

            // Assigned after SetData. No loading method reads ChargeNamer, so this order has no
            // effect on the loaded values.
            ChargeNamer = new ChargeNamer();

            // Reserves are loaded outside SetData. SetReserves is public, so it can also be called
            // again later, and it loads nothing without a SystemInfo instance.
            SetReserves();
            // The driver sort choices are fixed texts and do not read SystemInfo, so they are
            // built even when SystemInfo has no instance.
            SetDriverComboBoxSortTypes();
        }
        /// <see cref="Livet.ViewModel.Dispose()"/>
        protected override void Dispose(Boolean disposing)
        {
            // The base class is disposed first. The fields below are released only on an explicit
            // dispose, when disposing is true.
            base.Dispose(disposing);
            if (disposing)
            {
                // References are dropped so this view model no longer holds these objects.
                // _OperatorInfo belongs to the base class.
                if (_ChargeNamer != null)
                {
                    _ChargeNamer = null;
                }
                if (_OperatorInfo != null)
                {
                    _OperatorInfo = null;
                }

                // ObservableCollection.Clear raises a Reset change before the reference is
                // dropped, so any control still bound to the list sees it empty.
                if (_RouteCalcPriorities != null)
                {
                    _RouteCalcPriorities.Clear();
                    _RouteCalcPriorities = null;
                }
            }
        }

        /// <summary>
        /// ChargeNamer にアクセスするために使用します。
        /// </summary>
        public ChargeNamer ChargeNamer
        {
            get
            {
                return _ChargeNamer;
            }
            set
            {
                // Object.Equals handles null on either side. An equal value returns early, so no
                // PropertyChanged is raised for a repeated assignment.
                if (Object.Equals(_ChargeNamer, value))
                {
                    return;
                }
                _ChargeNamer = value;
                RaisePropertyChanged("ChargeNamer");
            }
        }
        /// <summary>
        /// Summary にアクセスするために使用します。
        /// </summary>
        public String Summary
        {
            get
            {
                // Written only by SetSummary. It stays null when SystemInfo has no instance.
                return _Summary;
            }
            set
            {
                if (Object.Equals(_Summary, value))
                {
                    return;
                }
                _Summary = value;
                RaisePropertyChanged("Summary");
            }
        }
        /// <summary>
        /// SystemView.cs の Windows にアクセスするために使用します。
        /// </summary>
        public IOperatable Window
        {
            // Assigned from outside this class. Update reads Window to set CloseParent, so the
            // property has to be assigned before the update command runs.
            get;
            set;
        }
        /// <summary>
        /// CustomerCodeDigitsLength を取得または設定します。
        /// </summary>
        public UInt32 CustomerCodeDigitsLength
        {
            get
            {
                // Unsigned, so the value can never be negative. SetOrder loads it and Update sends
                // it back.
                return _CustomerCodeDigitsLength;
            }
            set
            {
                if (_CustomerCodeDigitsLength == value)
                {
                    return;
                }
                _CustomerCodeDigitsLength = value;
                RaisePropertyChanged("CustomerCodeDigitsLength");
            }
        }
        /// <summary>
        /// IsHiddenIncompleteCustomer を取得または設定します。
        /// </summary>
        public Boolean IsHiddenIncompleteCustomer
        {
            get
            {
                return _IsHiddenIncompleteCustomer;
            }
            set
            {
                if (_IsHiddenIncompleteCustomer == value)
                {
                    return;
                }
                _IsHiddenIncompleteCustomer = value;
                RaisePropertyChanged("IsHiddenIncompleteCustomer");
            }
        }
        /// <summary>
        /// OmitPrefecture1 を取得または設定します。
        /// </summary>
        public String OmitPrefecture1
        {
            get
            {
                // A null field reads as empty text. The sibling setters therefore compare against
                // "" for an unset slot, and Update sends "" rather than null.
                if (_OmitPrefecture1 == null)
                {
                    return "";
                }
                return _OmitPrefecture1;
            }
            set
            {
                // Setting the same text again returns before any validation, so the existing error
                // for this slot is left as it is.
                if (Object.Equals(_OmitPrefecture1, value))
                {
                    return;
                }

                // The value is stored before the checks, so a duplicate choice is still kept and
                // shown, with the message next to it.
                _OmitPrefecture1 = value;

                // The first matching test decides the message. The default-prefecture test has no
                // emptiness condition, so it matches whenever the value equals Prefecture. For
                // example, with Prefecture X and slot 3 also X, choosing X here gives the
                // default-prefecture message, not the sibling message.
                if (value == Prefecture)
                {
                    _errors["OmitPrefecture1"] = "既定の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture2))
                {
                    // Sibling tests are skipped for empty text, so several empty slots never
                    // report each other as duplicates.
                    _errors["OmitPrefecture1"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture3))
                {
                    _errors["OmitPrefecture1"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture4))
                {
                    _errors["OmitPrefecture1"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else
                {
                    // Null clears the entry. Only this slot's key is rewritten: a sibling that
                    // earlier reported a duplicate with this slot keeps its message until that
                    // sibling is itself set again.
                    _errors["OmitPrefecture1"] = null;
                }
                // Raised after _errors is updated, so a binding that rereads the error on this
                // notification finds the new message.
                RaisePropertyChanged("OmitPrefecture1");

                // RaiseCanExecuteChanged is called only once Livet's UI dispatcher has been set.
                // Reading UpdateCommand here also creates the command on first use.
                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// OmitPrefecture2 を取得または設定します。
        /// </summary>
        public String OmitPrefecture2
        {
            get
            {
                if (_OmitPrefecture2 == null)
                {
                    return "";
                }
                return _OmitPrefecture2;
            }
            set
            {
                if (Object.Equals(_OmitPrefecture2, value))
                {
                    return;
                }

                _OmitPrefecture2 = value;

                // SetAddress loads slots 1 to 4 in order, so a duplicate pair stored in SystemInfo
                // is flagged only on the later slot. With slots 1 and 2 both X, slot 1 compares
                // against the still-empty slots 2 to 4 and passes. Slot 2 then matches slot 1 and
                // gets the sibling message.
                if (value == Prefecture)
                {
                    _errors["OmitPrefecture2"] = "既定の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture1))
                {
                    _errors["OmitPrefecture2"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture3))
                {
                    _errors["OmitPrefecture2"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture4))
                {
                    _errors["OmitPrefecture2"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else
                {
                    // Null means this slot has no error. A stale message on another slot still
                    // blocks CanUpdate until that slot is set again.
                    _errors["OmitPrefecture2"] = null;
                }
                RaisePropertyChanged("OmitPrefecture2");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// OmitPrefecture3 を取得または設定します。
        /// </summary>
        public String OmitPrefecture3
        {
            get
            {
                if (_OmitPrefecture3 == null)
                {
                    return "";
                }
                return _OmitPrefecture3;
            }
            set
            {
                if (Object.Equals(_OmitPrefecture3, value))
                {
                    return;
                }

                _OmitPrefecture3 = value;

                // The same checks and order as the other slots. The default prefecture is tested
                // before any sibling.
                if (value == Prefecture)
                {
                    _errors["OmitPrefecture3"] = "既定の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture1))
                {
                    _errors["OmitPrefecture3"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture2))
                {
                    _errors["OmitPrefecture3"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture4))
                {
                    _errors["OmitPrefecture3"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else
                {
                    _errors["OmitPrefecture3"] = null;
                }
                RaisePropertyChanged("OmitPrefecture3");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// OmitPrefecture4 を取得または設定します。
        /// </summary>
        public String OmitPrefecture4
        {
            get
            {
                if (_OmitPrefecture4 == null)
                {
                    return "";
                }
                return _OmitPrefecture4;
            }
            set
            {
                if (Object.Equals(_OmitPrefecture4, value))
                {
                    return;
                }

                _OmitPrefecture4 = value;

                // The last slot loaded by SetAddress, so during loading this is the only slot
                // whose checks see all three siblings already filled.
                if (value == Prefecture)
                {
                    _errors["OmitPrefecture4"] = "既定の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture1))
                {
                    _errors["OmitPrefecture4"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture2))
                {
                    _errors["OmitPrefecture4"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else if (!String.IsNullOrEmpty(value) && (value == OmitPrefecture3))
                {
                    _errors["OmitPrefecture4"] = "他の都道府県と重複してます。修正して下さい。";
                }
                else
                {
                    _errors["OmitPrefecture4"] = null;
                }
                RaisePropertyChanged("OmitPrefecture4");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// 都道府県を表すプロパティを取得します。
        /// </summary>
        public Collection<Prefecture> OmitPrefectures
        {
            get
            {
                // Without a SystemInfo instance the list is null. Otherwise a Prefecture with id 0
                // and an empty name is inserted at index 0. That gives the selector an empty
                // choice matching the "" the OmitPrefecture getters return for an unset slot.
                if (SystemInfo.HasInstance)
                {
                    Collection<Prefecture> items = SystemInfo.PrefectureCollection;
                    items.Insert(0, new Prefecture(0, ""));
                    return items;
                }
                return null;
            }
        }
        /// <summary>
        /// Prefecture を取得または設定します。
        /// </summary>
        public String Prefecture
        {
            get
            {
                return _prefecture;
            }
            set
            {
                if (Object.Equals(_prefecture, value))
                {
                    return;
                }

                // Changing the default prefecture does not recheck the four omit slots. Each
                // slot's duplicate error is recalculated only when that slot is set.
                _prefecture = value;

                RaisePropertyChanged("Prefecture");
            }
        }
        /// <summary>
        /// 都道府県を表すプロパティを取得します。
        /// </summary>
        public Collection<Prefecture> Prefectures
        {
            get
            {
                // Same source as OmitPrefectures but without the inserted empty entry. Null when
                // SystemInfo has no instance.
                if (SystemInfo.HasInstance)
                {
                    return SystemInfo.PrefectureCollection;
                }

                return null;
            }
        }
        /// <summary>
        /// AverageSpeed を取得または設定します。
        /// </summary>
        public Int32 AverageSpeed
        {
            get
            {
                // AverageSpeed, BreakTime, DefaultLoadingAndUnloadingTime and RestInterval are
                // plain Int32 values. SetDelivery loads them and Update sends them back unchanged,
                // with no range check here.
                return _AverageSpeed;
            }
            set
            {
                if (_AverageSpeed == value)
                {
                    return;
                }
                _AverageSpeed = value;
                RaisePropertyChanged("AverageSpeed");
            }
        }
        /// <summary>
        /// BreakTime を取得または設定します。
        /// </summary>
        public Int32 BreakTime
        {
            get
            {
                return _BreakTime;
            }
            set
            {
                if (_BreakTime == value)
                {
                    return;
                }
                _BreakTime = value;
                RaisePropertyChanged("BreakTime");
            }
        }
        /// <summary>
        /// DefaultLoadingAndUnloadingTime を取得または設定します。
        /// </summary>
        public Int32 DefaultLoadingAndUnloadingTime
        {
            get
            {
                return _DefaultLoadingAndUnloadingTime;
            }
            set
            {
                if (_DefaultLoadingAndUnloadingTime == value)
                {
                    return;
                }
                _DefaultLoadingAndUnloadingTime = value;
                RaisePropertyChanged("DefaultLoadingAndUnloadingTime");
            }
        }
        /// <summary>
        /// DeliverySpotScheduleFormat を取得または設定します。
        /// </summary>
        public DateTimeFormatType DeliverySpotScheduleFormat
        {
            get
            {
                // Copied from SystemInfo in SetDelivery. An equal enum value returns early without
                // a notification.
                return _DeliverySpotScheduleFormat;
            }
            set
            {
                if (_DeliverySpotScheduleFormat == value)
                {
                    return;
                }
                _DeliverySpotScheduleFormat = value;
                RaisePropertyChanged("DeliverySpotScheduleFormat");
            }
        }
        /// <summary>
        /// IsBeginDeliverOverWriteGoal を取得または設定します。
        /// </summary>
        public Boolean IsBeginDeliverOverWriteGoal
        {
            get
            {
                return _IsBeginDeliverOverWriteGoal;
            }
            set
            {
                if (_IsBeginDeliverOverWriteGoal == value)
                {
                    return;
                }
                _IsBeginDeliverOverWriteGoal = value;
                RaisePropertyChanged("IsBeginDeliverOverWriteGoal");
            }
        }
        /// <summary>
        /// IsFilterDriverGroup を取得または設定します。
        /// </summary>
        public Boolean IsFilterDriverGroup
        {
            get
            {
                return _IsFilterDriverGroup;
            }
            set
            {
                if (_IsFilterDriverGroup == value)
                {
                    return;
                }
                _IsFilterDriverGroup = value;
                RaisePropertyChanged("IsFilterDriverGroup");
            }
        }
        /// <summary>
        /// IsFormatOfDriverInput を取得または設定します。
        /// </summary>
        public Boolean IsFormatOfDriverInput
        {
            get
            {
                return _IsFormatOfDriverInput;
            }
            set
            {
                if (_IsFormatOfDriverInput == value)
                {
                    return;
                }
                _IsFormatOfDriverInput = value;
                RaisePropertyChanged("IsFormatOfDriverInput");
            }
        }
        /// <summary>
        /// IsInstruction を取得または設定します。
        /// </summary>
        public Boolean IsInstruction
        {
            get
            {
                return _IsInstruction;
            }
            // The setter is private. IsInstruction is only loaded in SetDelivery and cannot be
            // changed through the view.
            private set
            {
                if (_IsInstruction == value)
                {
                    return;
                }
                _IsInstruction = value;
                RaisePropertyChanged("IsInstruction");
            }
        }
        /// <summary>
        /// IsShowNoteOfCustomerOnPhone を取得または設定します。
        /// </summary>
        public Boolean IsShowNoteOfCustomerOnPhone
        {
            get
            {
                return _IsShowNoteOfCustomerOnPhone;
            }
            set
            {
                if (_IsShowNoteOfCustomerOnPhone == value)
                {
                    return;
                }
                _IsShowNoteOfCustomerOnPhone = value;
                RaisePropertyChanged("IsShowNoteOfCustomerOnPhone");
            }
        }
        /// <summary>
        /// IsUseDriverStandbyMail を取得または設定します。
        /// </summary>
        public Boolean IsUseDriverStandbyMail
        {
            get
            {
                return _IsUseDriverStandbyMail;
            }
            set
            {
                if (_IsUseDriverStandbyMail == value)
                {
                    return;
                }
                _IsUseDriverStandbyMail = value;
                RaisePropertyChanged("IsUseDriverStandbyMail");
            }
        }
        /// <summary>
        /// IsVisibleAgreedOfInstruction を取得または設定します。
        /// </summary>
        public Boolean IsVisibleAgreedOfInstruction
        {
            get
            {
                return _IsVisibleAgreedOfInstruction;
            }
            set
            {
                if (_IsVisibleAgreedOfInstruction == value)
                {
                    return;
                }
                _IsVisibleAgreedOfInstruction = value;
                RaisePropertyChanged("IsVisibleAgreedOfInstruction");
            }
        }
        /// <summary>
        /// IsVisibleClientOfInstruction を取得または設定します。
        /// </summary>
        public Boolean IsVisibleClientOfInstruction
        {
            get
            {
                return _IsVisibleClientOfInstruction;
            }
            set
            {
                if (_IsVisibleClientOfInstruction == value)
                {
                    return;
                }
                _IsVisibleClientOfInstruction = value;
                RaisePropertyChanged("IsVisibleClientOfInstruction");
            }
        }
        /// <summary>
        /// IsVisiblePriceOfInstruction を取得または設定します。
        /// </summary>
        public Boolean IsVisiblePriceOfInstruction
        {
            get
            {
                return _IsVisiblePriceOfInstruction;
            }
            set
            {
                if (_IsVisiblePriceOfInstruction == value)
                {
                    return;
                }
                _IsVisiblePriceOfInstruction = value;
                RaisePropertyChanged("IsVisiblePriceOfInstruction");
            }
        }
        /// <summary>
        /// IsWebViewAccountData を取得または設定します。
        /// </summary>
        public Boolean IsWebViewAccountData
        {
            get
            {
                return _IsWebViewAccountData;
            }
            set
            {
                if (_IsWebViewAccountData == value)
                {
                    return;
                }
                _IsWebViewAccountData = value;
                RaisePropertyChanged("IsWebViewAccountData");
            }
        }
        /// <summary>
        /// IsWebAttendanceVisible を取得または設定します。
        /// </summary>
        public Boolean IsWebAttendanceVisible
        {
            get
            {
                return _IsWebAttendanceVisible;
            }
            set
            {
                if (_IsWebAttendanceVisible == value)
                {
                    return;
                }
                _IsWebAttendanceVisible = value;
                RaisePropertyChanged("IsWebAttendanceVisible");
            }
        }
        /// <summary>
        /// MovementTimePatternList を取得または設定します。
        /// </summary>
        public String MovementTimePatternList
        {
            get
            {
                return _MovementTimePatternList;
            }
            set
            {
                // Equal text returns before validation, so the stored error stays as it was.
                if (Object.Equals(_MovementTimePatternList, value))
                {
                    return;
                }

                // Empty text is tested first. Regex.IsMatch throws ArgumentNullException on a null
                // input, so this order keeps null out of the regex calls.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["MovementTimePatternList"] = "移動時間に表示するリストの設定を空にはできません。設定して下さい。";
                }
                else if (System.Text.RegularExpressions.Regex.IsMatch(value, "[^0-9,]"))
                {
                    // Any character other than a digit or comma fails here, including spaces. For
                    // example, "0, 15" is rejected.
                    _errors["MovementTimePatternList"] = "数値とカンマ( , )以外設定できません。修正して下さい。";
                }
                else if (System.Text.RegularExpressions.Regex.IsMatch(value, ",,"))
                {
                    // Text that passes the character check can still fail here: "0,,15" is caught
                    // for its doubled comma.
                    _errors["MovementTimePatternList"] = "カンマ( , )を続けて設定することはできません。修正して下さい。";
                }
                else if (value.IndexOf(",") == 0)
                {
                    // IndexOf returns 0 only for a leading comma, as in ",15,30".
                    _errors["MovementTimePatternList"] = "先頭にカンマ( , )を設定できません。「0,15,30,45,60」という風に修正して下さい。";
                }
                else if (value.LastIndexOf(",") == value.Length - 1)
                {
                    // A trailing comma, as in "0,15,", puts the last comma at Length - 1. Text
                    // with no comma, such as "30", has LastIndexOf -1 and passes.
                    _errors["MovementTimePatternList"] = "末尾にカンマ( , )を設定できません。「0,15,30,45,60」という風に修正して下さい。";
                }
                else
                {
                    // For example, "0,15,30,45,60" passes every test and clears the error.
                    _errors["MovementTimePatternList"] = null;
                }

                // Stored whatever the outcome. An invalid list can sit in the field while its
                // _errors entry keeps CanUpdate false.
                _MovementTimePatternList = value;
                RaisePropertyChanged("MovementTimePatternList");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// RestInterval を取得または設定します。
        /// </summary>
        public Int32 RestInterval
        {
            get
            {
                return _RestInterval;
            }
            set
            {
                if (_RestInterval == value)
                {
                    return;
                }
                _RestInterval = value;
                RaisePropertyChanged("RestInterval");
            }
        }
        /// <summary>
        /// ShowDeliveryWarningColor を取得または設定します。
        /// </summary>
        public Boolean ShowDeliveryWarningColor
        {
            get
            {
                return _ShowDeliveryWarningColor;
            }
            set
            {
                if (_ShowDeliveryWarningColor == value)
                {
                    return;
                }
                _ShowDeliveryWarningColor = value;
                RaisePropertyChanged("ShowDeliveryWarningColor");
            }
        }
        /// <summary>
        /// ShowSendMailDialogForDelivery を取得または設定します。
        /// </summary>
        public Boolean ShowSendMailDialogForDelivery
        {
            get
            {
                return _ShowSendMailDialogForDelivery;
            }
            set
            {
                if (_ShowSendMailDialogForDelivery == value)
                {
                    return;
                }
                _ShowSendMailDialogForDelivery = value;
                RaisePropertyChanged("ShowSendMailDialogForDelivery");
            }
        }
        /// <summary>
        /// AllowedMinutes を取得または設定します。
        /// </summary>
        public Int32 AllowedMinutes
        {
            // AllowedMinutes is loaded by SetMap. UseAllowedMinutes is a separate flag, and both
            // are sent by Update.
            get
            {
                return _AllowedMinutes;
            }
            set
            {
                if (_AllowedMinutes == value)
                {
                    return;
                }
                _AllowedMinutes = value;
                RaisePropertyChanged("AllowedMinutes");
            }
        }
        /// <summary>
        /// IsSearchDisplayedAddressNumber を取得または設定します。
        /// </summary>
        public Boolean IsSearchDisplayedAddressNumber
        {
            get
            {
                return _IsSearchDisplayedAddressNumber;
            }
            set
            {
                if (_IsSearchDisplayedAddressNumber == value)
                {
                    return;
                }
                _IsSearchDisplayedAddressNumber = value;
                RaisePropertyChanged("IsSearchDisplayedAddressNumber");
            }
        }
        /// <summary>
        /// IsSearchDoubleRoute を取得または設定します。
        /// </summary>
        public Boolean IsSearchDoubleRoute
        {
            get
            {
                return _IsSearchDoubleRoute;
            }
            set
            {
                if (_IsSearchDoubleRoute == value)
                {
                    return;
                }
                _IsSearchDoubleRoute = value;
                RaisePropertyChanged("IsSearchDoubleRoute");
            }
        }
        /// <summary>
        /// IsUseTollway を取得または設定します。
        /// </summary>
        public Boolean IsUseTollway
        {
            // Loaded by parsing the RouteConfigUseTollway text with Convert.ToBoolean in SetMap,
            // rather than from a typed SystemInfo property.
            get
            {
                return _isUseTollway;
            }
            set
            {
                if (_isUseTollway == value)
                {
                    return;
                }
                _isUseTollway = value;
                RaisePropertyChanged("IsUseTollway");
            }
        }
        /// <summary>
        /// RouteCalcPriority を取得または設定します。
        /// </summary>
        public Priority RouteCalcPriority
        {
            // Update reads RouteCalcPriority.Id, so this needs a selected entry when saving.
            // SetMap always assigns one of the two entries from RouteCalcPriorities.
            get
            {
                return _RouteCalcPriority;
            }
            set
            {
                if (Object.Equals(_RouteCalcPriority, value))
                {
                    return;
                }
                _RouteCalcPriority = value;
                RaisePropertyChanged("RouteCalcPriority");
            }
        }
        /// <summary>
        /// RouteCalcPriorities を取得または設定します。
        /// </summary>
        public ObservableCollection<Priority> RouteCalcPriorities
        {
            get
            {
                // Built by SetPriorities before any SystemInfo loading. Dispose clears it and sets
                // it to null.
                return _RouteCalcPriorities;
            }
            set
            {
                if (Object.Equals(_RouteCalcPriorities, value))
                {
                    return;
                }
                _RouteCalcPriorities = value;
                RaisePropertyChanged("RouteCalcPriorities");
            }
        }
        /// <summary>
        /// ShowMapControlOfInterrupt を取得または設定します。
        /// </summary>
        public Boolean ShowMapControlOfInterrupt
        {
            get
            {
                return _ShowMapControlOfInterrupt;
            }
            set
            {
                if (_ShowMapControlOfInterrupt == value)
                {
                    return;
                }
                _ShowMapControlOfInterrupt = value;
                RaisePropertyChanged("ShowMapControlOfInterrupt");
            }
        }
        /// <summary>
        /// ShowUseVICS を取得または設定します。
        /// </summary>
        public Boolean ShowUseVICS
        {
            get
            {
                return _ShowUseVICS;
            }
            set
            {
                if (_ShowUseVICS == value)
                {
                    return;
                }
                _ShowUseVICS = value;
                RaisePropertyChanged("ShowUseVICS");
            }
        }
        /// <summary>
        /// UseAllowedMinutes を取得または設定します。
        /// </summary>
        public Boolean UseAllowedMinutes
        {
            get
            {
                return _UseAllowedMinutes;
            }
            set
            {
                if (_UseAllowedMinutes == value)
                {
                    return;
                }
                _UseAllowedMinutes = value;
                RaisePropertyChanged("UseAllowedMinutes");
            }
        }
        /// <summary>
        /// UseVICS を取得または設定します。
        /// </summary>
        public Boolean UseVICS
        {
            get
            {
                return _UseVICS;
            }
            set
            {
                if (_UseVICS == value)
                {
                    return;
                }
                _UseVICS = value;
                RaisePropertyChanged("UseVICS");
            }
        }
        /// <summary>
        /// IsSalesAccountDiscount を取得または設定します。
        /// </summary>
        public Boolean IsSalesAccountDiscount
        {
            get
            {
                return _IsSalesAccountDiscount;
            }
            set
            {
                if (_IsSalesAccountDiscount == value)
                {
                    return;
                }
                _IsSalesAccountDiscount = value;
                RaisePropertyChanged("IsSalesAccountDiscount");
            }
        }
        /// <summary>
        /// SalesTollway を取得または設定します。
        /// </summary>
        public Boolean IsSalesTollway
        {
            get
            {
                return _IsSalesTollway;
            }
            set
            {
                if (_IsSalesTollway == value)
                {
                    return;
                }
                _IsSalesTollway = value;
                RaisePropertyChanged("IsSalesTollway");
            }
        }
        /// <summary>
        /// IsUseAreaPrice を取得または設定します。
        /// </summary>
        public Boolean IsUseAreaPrice
        {
            get
            {
                return _IsUseAreaPrice;
            }
            set
            {
                if (_IsUseAreaPrice == value)
                {
                    return;
                }
                _IsUseAreaPrice = value;
                RaisePropertyChanged("IsUseAreaPrice");
            }
        }
        /// <summary>
        /// IsWebPriceVisible を取得または設定します。
        /// </summary>
        public Boolean IsWebPriceVisible
        {
            get
            {
                return _IsWebPriceVisible;
            }
            set
            {
                if (_IsWebPriceVisible == value)
                {
                    return;
                }
                _IsWebPriceVisible = value;
                RaisePropertyChanged("IsWebPriceVisible");
            }
        }
        /// <summary>
        /// PriceExtraIsShowDetail を取得または設定します。
        /// </summary>
        public Int32 PriceExtraIsShowDetail
        {
            // Holds the number parsed from the PriceExtraIsShowDetail entry. Stays -1 until
            // SetPrice runs.
            get
            {
                return _PriceExtraIsShowDetail;
            }
            set
            {
                if (_PriceExtraIsShowDetail == value)
                {
                    return;
                }
                _PriceExtraIsShowDetail = value;
                RaisePropertyChanged("PriceExtraIsShowDetail");
            }
        }
        /// <summary>
        /// PriceExtraSalesAll を取得または設定します。
        /// </summary>
        public Int32 PriceExtraSalesAll
        {
            // SetPrice stores the saved number minus one. For example, a saved 2 reads as 1 here,
            // and Update passes that shifted value on unchanged.
            get
            {
                return _PriceExtraSalesAll;
            }
            set
            {
                if (_PriceExtraSalesAll == value)
                {
                    return;
                }
                _PriceExtraSalesAll = value;
                RaisePropertyChanged("PriceExtraSalesAll");
            }
        }
        /// <summary>
        /// 端数処理方法の表示名の一覧を取得します。
        /// </summary>
        public Dictionary<RoundType, String> RoundTypes
        {
            get
            {
                // Built once on first read. The three entries map each RoundType to its display
                // name, and later reads return the same dictionary.
                if (_RoundTypes == null)
                {
                    _RoundTypes = new Dictionary<RoundType, String>()
                    {
                        { RoundType.Floor, "切り捨て" },
                        { RoundType.Ceil, "切り上げ" },
                        { RoundType.Round, "四捨五入" }
                    };
                }
                return _RoundTypes;
            }
        }
        /// <summary>
        /// SalesAccountRoundType を取得または設定します。
        /// </summary>
        public Int32 SalesAccountRoundType
        {
            // Kept as an Int32, while TaxRoundType holds a RoundType value. SetPrice copies both
            // from SystemInfo.
            get
            {
                return _SalesAccountRoundType;
            }
            set
            {
                if (_SalesAccountRoundType == value)
                {
                    return;
                }
                _SalesAccountRoundType = value;
                RaisePropertyChanged("SalesAccountRoundType");
            }
        }
        /// <summary>
        /// TaxRoundType を取得または設定します。
        /// </summary>
        public RoundType TaxRoundType
        {
            get
            {
                return _TaxRoundType;
            }
            set
            {
                if (_TaxRoundType == value)
                {
                    return;
                }
                _TaxRoundType = value;
                RaisePropertyChanged("TaxRoundType");
            }
        }
        /// <summary>
        /// IsOutsideAgent を取得または設定します。
        /// </summary>
        public Boolean IsOutsideAgent
        {
            get
            {
                return _isOutsideAgent;
            }
            set
            {
                if (_isOutsideAgent == value)
                {
                    return;
                }
                _isOutsideAgent = value;
                RaisePropertyChanged("IsOutsideAgent");
            }
        }
        /// <summary>
        /// IsOutsideAssist を取得または設定します。
        /// </summary>
        public Boolean IsOutsideAssist
        {
            get
            {
                return _isOutsideAssist;
            }
            set
            {
                if (_isOutsideAssist == value)
                {
                    return;
                }
                _isOutsideAssist = value;
                RaisePropertyChanged("IsOutsideAssist");
            }
        }
        /// <summary>
        /// IsOutsideBasic を取得または設定します。
        /// </summary>
        public Boolean IsOutsideBasic
        {
            // Always loaded as true by SetPriceOutside, whatever bit 1 of the stored mask holds.
            get
            {
                return _isOutsideBasic;
            }
            set
            {
                if (_isOutsideBasic == value)
                {
                    return;
                }
                _isOutsideBasic = value;
                RaisePropertyChanged("IsOutsideBasic");
            }
        }
        /// <summary>
        /// IsOutsideHand を取得または設定します。
        /// </summary>
        public Boolean IsOutsideHand
        {
            get
            {
                return _isOutsideHand;
            }
            set
            {
                if (_isOutsideHand == value)
                {
                    return;
                }
                _isOutsideHand = value;
                RaisePropertyChanged("IsOutsideHand");
            }
        }
        /// <summary>
        /// IsOutsideStorage を取得または設定します。
        /// </summary>
        public Boolean IsOutsideStorage
        {
            get
            {
                return _isOutsideStorage;
            }
            set
            {
                if (_isOutsideStorage == value)
                {
                    return;
                }
                _isOutsideStorage = value;
                RaisePropertyChanged("IsOutsideStorage");
            }
        }
        /// <summary>
        /// IsOutsideOption を取得または設定します。
        /// </summary>
        public Boolean IsOutsideOption
        {
            get
            {
                return _isOutsideOption;
            }
            set
            {
                if (_isOutsideOption == value)
                {
                    return;
                }
                _isOutsideOption = value;
                RaisePropertyChanged("IsOutsideOption");
            }
        }
        /// <summary>
        /// IsOutsideOther を取得または設定します。
        /// </summary>
        public Boolean IsOutsideOther
        {
            get
            {
                return _isOutsideOther;
            }
            set
            {
                if (_isOutsideOther == value)
                {
                    return;
                }
                _isOutsideOther = value;
                RaisePropertyChanged("IsOutsideOther");
            }
        }
        /// <summary>
        /// IsOutsideStopat を取得または設定します。
        /// </summary>
        public Boolean IsOutsideStopat
        {
            get
            {
                return _isOutsideStopat;
            }
            set
            {
                if (_isOutsideStopat == value)
                {
                    return;
                }
                _isOutsideStopat = value;
                RaisePropertyChanged("IsOutsideStopat");
            }
        }
        /// <summary>
        /// IsOutsideWait を取得または設定します。
        /// </summary>
        public Boolean IsOutsideWait
        {
            get
            {
                return _isOutsideWait;
            }
            set
            {
                if (_isOutsideWait == value)
                {
                    return;
                }
                _isOutsideWait = value;
                RaisePropertyChanged("IsOutsideWait");
            }
        }
        /// <summary>
        /// IsUsePriceOutside を取得または設定します。
        /// </summary>
        public Boolean IsUsePriceOutside
        {
            // Loaded from SystemInfo.IsUsePriceOutside in SetPriceOutside, separately from the
            // target flags.
            get
            {
                return _isUsePriceOutside;
            }
            set
            {
                if (_isUsePriceOutside == value)
                {
                    return;
                }
                _isUsePriceOutside = value;
                RaisePropertyChanged("IsUsePriceOutside");
            }
        }
        /// <summary>
        /// PriceOutsideDigit を取得または設定します。
        /// </summary>
        public Int32 PriceOutsideDigit
        {
            // Index 0, 1 or 2 for a stored digit of 0, 10 or 100, as mapped by SetPriceOutside.
            // Any other stored digit leaves the current index unchanged.
            get
            {
                return _priceOutsideDigit;
            }
            set
            {
                if (_priceOutsideDigit == value)
                {
                    return;
                }
                _priceOutsideDigit = value;
                RaisePropertyChanged("PriceOutsideDigit");
            }
        }
        /// <summary>
        /// PriceOutsideRound を取得または設定します。
        /// </summary>
        public Int32 PriceOutsideRound
        {
            // Index 0, 1 or 2 for stored text floor, ceil or round. Any other text leaves the
            // current index unchanged.
            get
            {
                return _priceOutsideRound;
            }
            set
            {
                if (_priceOutsideRound == value)
                {
                    return;
                }
                _priceOutsideRound = value;
                RaisePropertyChanged("PriceOutsideRound");
            }
        }
        /// <summary>
        /// PriceExtraRound を取得または設定します。
        /// </summary>
        public Int32 PriceExtraRound
        {
            // 0 for floor, 1 for ceil and 2 for round, mapped from the PriceExtraRoundType text in
            // SetPriceExtra.
            get
            {
                return _priceExtraRound;
            }
            set
            {
                if (_priceExtraRound == value)
                {
                    return;
                }
                _priceExtraRound = value;
                RaisePropertyChanged("PriceExtraRound");
            }
        }
        /// <summary>
        /// PriceExtraDigit を取得または設定します。
        /// </summary>
        public Int32 PriceExtraDigit
        {
            // 0, 1 or 2 for stored text "0", "10" or "100", mapped in SetPriceExtra.
            get
            {
                return _priceExtraDigit;
            }
            set
            {
                if (_priceExtraDigit == value)
                {
                    return;
                }
                _priceExtraDigit = value;
                RaisePropertyChanged("PriceExtraDigit");
            }
        }
        /// <summary>
        /// IsExtraBasic を取得または設定します。
        /// </summary>
        public Boolean IsExtraBasic
        {
            // Always loaded as true by SetPriceExtra, whatever bit 1 of the PriceExtraTargets mask
            // holds.
            get
            {
                return _isExtraBasic;
            }
            set
            {
                if (_isExtraBasic == value)
                {
                    return;
                }
                _isExtraBasic = value;
                RaisePropertyChanged("IsExtraBasic");
            }
        }
        /// <summary>
        /// IsExtraOutside を取得または設定します。
        /// </summary>
        public Boolean IsExtraOutside
        {
            // Decoded from bit 512 of the PriceExtraTargets mask. The outside-price mask has no
            // matching flag.
            get
            {
                return _isExtraOutside;
            }
            set
            {
                if (_isExtraOutside == value)
                {
                    return;
                }
                _isExtraOutside = value;
                RaisePropertyChanged("IsExtraOutside");
            }
        }
        /// <summary>
        /// IsExtraStopat を取得または設定します。
        /// </summary>
        public Boolean IsExtraStopat
        {
            get
            {
                return _isExtraStopat;
            }
            set
            {
                if (_isExtraStopat == value)
                {
                    return;
                }
                _isExtraStopat = value;
                RaisePropertyChanged("IsExtraStopat");
            }
        }
        /// <summary>
        /// IsExtraWait を取得または設定します。
        /// </summary>
        public Boolean IsExtraWait
        {
            get
            {
                return _isExtraWait;
            }
            set
            {
                if (_isExtraWait == value)
                {
                    return;
                }
                _isExtraWait = value;
                RaisePropertyChanged("IsExtraWait");
            }
        }
        /// <summary>
        /// IsExtraAgent を取得または設定します。
        /// </summary>
        public Boolean IsExtraAgent
        {
            get
            {
                return _isExtraAgent;
            }
            set
            {
                if (_isExtraAgent == value)
                {
                    return;
                }
                _isExtraAgent = value;
                RaisePropertyChanged("IsExtraAgent");
            }
        }
        /// <summary>
        /// IsExtraHand を取得または設定します。
        /// </summary>
        public Boolean IsExtraHand
        {
            get
            {
                return _isExtraHand;
            }
            set
            {
                if (_isExtraHand == value)
                {
                    return;
                }
                _isExtraHand = value;
                RaisePropertyChanged("IsExtraHand");
            }
        }
        /// <summary>
        /// IsExtraStorage を取得または設定します。
        /// </summary>
        public Boolean IsExtraStorage
        {
            get
            {
                return _isExtraStorage;
            }
            set
            {
                if (_isExtraStorage == value)
                {
                    return;
                }
                _isExtraStorage = value;
                RaisePropertyChanged("IsExtraStorage");
            }
        }
        /// <summary>
        /// IsExtraAssist を取得または設定します。
        /// </summary>
        public Boolean IsExtraAssist
        {
            get
            {
                return _isExtraAssist;
            }
            set
            {
                if (_isExtraAssist == value)
                {
                    return;
                }
                _isExtraAssist = value;
                RaisePropertyChanged("IsExtraAssist");
            }
        }
        /// <summary>
        /// IsExtraOption を取得または設定します。
        /// </summary>
        public Boolean IsExtraOption
        {
            get
            {
                return _isExtraOption;
            }
            set
            {
                if (_isExtraOption == value)
                {
                    return;
                }
                _isExtraOption = value;
                RaisePropertyChanged("IsExtraOption");
            }
        }
        /// <summary>
        /// IsExtraOther を取得または設定します。
        /// </summary>
        public Boolean IsExtraOther
        {
            get
            {
                return _isExtraOther;
            }
            set
            {
                if (_isExtraOther == value)
                {
                    return;
                }
                _isExtraOther = value;
                RaisePropertyChanged("IsExtraOther");
            }
        }
        /// <summary>
        /// DefDeliverSchduleMinuits を取得または設定します。
        /// </summary>
        public String DefDeliverSchduleMinuits
        {
            get
            {
                return _defDeliverSchduleMinuits;
            }
            set
            {
                // There is no equal-value early return. Every set, even with the same text, reruns
                // ValidateSchedule and refreshes the command state.
                if (String.IsNullOrEmpty(value))
                {
                    // Empty text gets this message. ValidateSchedule then skips its ordering
                    // check, because "" is not a whole number, so this message stays.
                    _errors["DefDeliverSchduleMinuits"] = "配送予定時間を空にはできません。数値を設定して下さい。";
                }
                else
                {
                    _errors["DefDeliverSchduleMinuits"] = null;
                }

                // The raw value is stored before ValidateSchedule runs. ValidateSchedule then
                // rewrites the field to two-digit form when both schedule values are whole numbers, for
                // example "5" becomes "05".
                _defDeliverSchduleMinuits = value;
                RaisePropertyChanged("DefDeliverSchduleMinuits");
                // Runs after the first notification. When both values parse, ValidateSchedule pads
                // the field and raises a second notification with the padded text.
                ValidateSchedule();

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DefReceiptSchduleMinuits を取得または設定します。
        /// </summary>
        public String DefReceiptSchduleMinuits
        {
            get
            {
                return _DefReceiptSchduleMinuits;
            }
            set
            {
                // Only emptiness is checked here. An ordering problem is reported under
                // DefDeliverSchduleMinuits, even when it was this value that changed.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DefReceiptSchduleMinuits"] = "引取予定時間を空にはできません。数値を設定して下さい。";
                }
                else
                {
                    _errors["DefReceiptSchduleMinuits"] = null;
                }

                // Stored raw. ValidateSchedule may pad it right after, for example "7" to "07".
                _DefReceiptSchduleMinuits = value;
                RaisePropertyChanged("DefReceiptSchduleMinuits");
                ValidateSchedule();

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// EndHour を取得または設定します。
        /// </summary>
        public String EndHour
        {
            get
            {
                return _EndHour;
            }
            set
            {
                // The checks run in order: empty, not a whole number, then hour
                // of 24 or more. The value is stored regardless of the result. There is no
                // equal-value early return, so every set re-validates.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["EndHour"] = "終了時刻（時間）が設定されていません。";
                }
                else if (!IsInteger(value))
                {
                    // IsInteger uses Int32.TryParse, which allows surrounding spaces. For example,
                    // " 7" passes here and is padded to "07" by ValidateOpenTime.
                    _errors["EndHour"] = "数値を入力してください。";
                }
                else if (Convert.ToInt32(value) >= 24)
                {
                    // Convert.ToInt32 runs only after IsInteger succeeded, so it parses the same
                    // text without throwing. "24" gets this message, while "23" passes.
                    _errors["EndHour"] = "24 以上の値は設定できません。設定できる時刻の最大値は 23:59 です。";
                }
                else
                {
                    _errors["EndHour"] = null;
                }
                // Stored even when invalid, so ValidateOpenTime always works on the latest text.
                _EndHour = value;
                RaisePropertyChanged("EndHour");
                // ValidateOpenTime may replace the message above with the order message, or clear
                // only that order message. For example, with start 00:00 an end hour of "25" keeps
                // the range message: "0000" is not after "2500", so the order check passes and
                // leaves the key alone.
                ValidateOpenTime();

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// EndMinute を取得または設定します。
        /// </summary>
        public String EndMinute
        {
            get
            {
                return _EndMinute;
            }
            set
            {
                // The same three checks as EndHour, with 60 as the limit. Minute errors go under
                // EndMinute, but an ordering failure is always reported under EndHour.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["EndMinute"] = "終了時刻（分）が設定されていません。";
                }
                else if (!IsInteger(value))
                {
                    _errors["EndMinute"] = "数値を入力してください。";
                }
                else if (Convert.ToInt32(value) >= 60)
                {
                    // For example, "60" gets this message and "59" passes. The text is stored and
                    // ValidateOpenTime still runs afterwards.
                    _errors["EndMinute"] = "60 以上の値は設定できません。";
                }
                else
                {
                    _errors["EndMinute"] = null;
                }
                _EndMinute = value;
                RaisePropertyChanged("EndMinute");
                ValidateOpenTime();

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// StartHour を取得または設定します。
        /// </summary>
        public String StartHour
        {
            get
            {
                return _StartHour;
            }
            set
            {
                if (String.IsNullOrEmpty(value))
                {
                    _errors["StartHour"] = "開始時刻（時間）が設定されていません。";
                }
                else if (!IsInteger(value))
                {
                    _errors["StartHour"] = "数値を入力してください。";
                }
                else if (Convert.ToInt32(value) >= 24)
                {
                    _errors["StartHour"] = "24 以上の値は設定できません。";
                }
                else
                {
                    _errors["StartHour"] = null;
                }
                _StartHour = value;
                RaisePropertyChanged("StartHour");
                // A start later than the end, such as StartHour "10" with an end of 09:00, is
                // reported under EndHour by ValidateOpenTime, not under this property.
                ValidateOpenTime();

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// StartMinute を取得または設定します。
        /// </summary>
        public String StartMinute
        {
            get
            {
                return _StartMinute;
            }
            set
            {
                if (String.IsNullOrEmpty(value))
                {
                    _errors["StartMinute"] = "開始時刻（分）が設定されていません。";
                }
                else if (!IsInteger(value))
                {
                    _errors["StartMinute"] = "数値を入力してください。";
                }
                else if (Convert.ToInt32(value) >= 60)
                {
                    // Same limit as EndMinute. ValidateOpenTime still pads this part and compares
                    // it when all four parts parse.
                    _errors["StartMinute"] = "60 以上の値は設定できません。";
                }
                else
                {
                    _errors["StartMinute"] = null;
                }
                _StartMinute = value;
                RaisePropertyChanged("StartMinute");
                ValidateOpenTime();

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// Reserves を取得または設定します。
        /// </summary>
        public IEnumerable<Reserve> Reserves
        {
            get
            {
                // Filled by SetReserves from SystemInfo.Reserves. Stays null when there is no
                // SystemInfo instance.
                return _Reserves;
            }
            set
            {
                if (Object.Equals(_Reserves, value))
                {
                    return;
                }
                _Reserves = value;
                RaisePropertyChanged("Reserves");
            }
        }
        /// <summary>
        /// CustomerFirstFocus を取得または設定します。
        /// </summary>
        public Int32 CustomerFirstFocus
        {
            get
            {
                return _CustomerFirstFocus;
            }
            set
            {
                if (_CustomerFirstFocus == value)
                {
                    return;
                }
                _CustomerFirstFocus = value;
                RaisePropertyChanged("CustomerFirstFocus");
            }
        }
        /// <summary>
        /// DefaultDeliverReserve を取得または設定します。
        /// </summary>
        public Int32 DefaultDeliverReserve
        {
            get
            {
                // DefaultDeliverReserve and DefaultReceiptReserve are Int32 values copied from
                // SystemInfo in SetOrder and sent back unchanged by Update.
                return _DefaultDeliverReserve;
            }
            set
            {
                if (_DefaultDeliverReserve == value)
                {
                    return;
                }
                _DefaultDeliverReserve = value;
                RaisePropertyChanged("DefaultDeliverReserve");
            }
        }
        /// <summary>
        /// DefaultReceiptReserve を取得または設定します。
        /// </summary>
        public Int32 DefaultReceiptReserve
        {
            get
            {
                return _DefaultReceiptReserve;
            }
            set
            {
                if (_DefaultReceiptReserve == value)
                {
                    return;
                }
                _DefaultReceiptReserve = value;
                RaisePropertyChanged("DefaultReceiptReserve");
            }
        }
        /// <summary>
        /// DefaultAccountDateType を取得または設定します。
        /// </summary>
        public DefaultAccountDateType DefaultAccountDateType
        {
            get
            {
                return _DefaultAccountDateType;
            }
            set
            {
                if (_DefaultAccountDateType == value)
                {
                    return;
                }
                _DefaultAccountDateType = value;
                RaisePropertyChanged("DefaultAccountDateType");
            }
        }
        /// <summary>
        /// 既定の締め日指定の表示名の一覧を取得します。
        /// </summary>
        public Dictionary<DefaultAccountDateType, string> DefaultAccountDateTypes
        {
            get
            {
                // Built once on first read. Five entries map each DefaultAccountDateType to its
                // display name.
                if (_DefaultAccountDateTypes == null)
                {
                    _DefaultAccountDateTypes = new Dictionary<DefaultAccountDateType, string>()
                    {
                        { DefaultAccountDateType.RegistDate, "登録日" },
                        { DefaultAccountDateType.DeliverDate, "配車日" },
                        { DefaultAccountDateType.ScheduleReceipt, "引取予定日" },
                        { DefaultAccountDateType.ReceiptDate, "引取完了日" },
                        { DefaultAccountDateType.FinishDate, "配送完了日" }
                    };
                }
                return _DefaultAccountDateTypes;
            }
        }
        /// <summary>
        /// 既定の請求書種類を取得または設定します。
        /// </summary>
        public DefaultBillReportType DefaultBillReportType
        {
            get
            {
                return _DefaultBillReportType;
            }
            set
            {
                if (_DefaultBillReportType == value)
                {
                    return;
                }
                _DefaultBillReportType = value;
                RaisePropertyChanged("DefaultBillReportType");
            }
        }
        /// <summary>
        /// 既定の請求書種類の表示名の一覧を取得します。
        /// </summary>
        public Dictionary<DefaultBillReportType, String> DefaultBillReportTypes
        {
            get
            {
                // Built once on first read, with two entries: the standard bill and the bill
                // showing every delivery destination.
                if (_DefaultBillReportTypes == null)
                {
                    _DefaultBillReportTypes = new Dictionary<DefaultBillReportType, String>()
                    {
                        { DefaultBillReportType.Standard, "標準" },
                        { DefaultBillReportType.AllDeliver, "すべての配送先を表示" }
                    };
                }
                return _DefaultBillReportTypes;
            }
        }
        /// <summary>
        /// DefaultOrderNote を取得または設定します。
        /// </summary>
        public String DefaultOrderNote
        {
            get
            {
                return _defaultOrderNote;
            }
            set
            {
                // This setter has no equality test and raises no PropertyChanged. A value set from
                // code therefore reaches a bound control only when the binding rereads the
                // property. Update reads the current value through the getter.
                _defaultOrderNote = value;
            }
        }
        /// <summary>
        /// DontCopyClientToRecipt を取得または設定します。
        /// </summary>
        public Boolean DontCopyClientToRecipt
        {
            get
            {
                return _DontCopyClientToRecipt;
            }
            set
            {
                if (_DontCopyClientToRecipt == value)
                {
                    return;
                }
                _DontCopyClientToRecipt = value;
                RaisePropertyChanged("DontCopyClientToRecipt");
            }
        }
        /// <summary>
        /// HistoryTerms を取得または設定します。
        /// </summary>
        public ObservableCollection<OrderHistoryTerm> HistoryTerms
        {
            get
            {
                // SetOrder replaces this with six fixed terms. The selected OrderHistoryTerm is
                // taken from this list by Term.
                return _HistoryTerms;
            }
            set
            {
                if (Object.Equals(_HistoryTerms, value))
                {
                    return;
                }
                _HistoryTerms = value;
                RaisePropertyChanged("HistoryTerms");
            }
        }
        /// <summary>
        /// IsCopyAccountNote を取得または設定します。
        /// </summary>
        public Boolean IsCopyAccountNote
        {
            get
            {
                return _isCopyAccountNote;
            }
            set
            {
                if (_isCopyAccountNote == value)
                {
                    return;
                }
                _isCopyAccountNote = value;
                RaisePropertyChanged("IsCopyAccountNote");
            }
        }
        /// <summary>
        /// IsCopyOrderNote を取得または設定します。
        /// </summary>
        public Boolean IsCopyOrderNote
        {
            get
            {
                return _isCopyOrderNote;
            }
            set
            {
                if (_isCopyOrderNote == value)
                {
                    return;
                }
                _isCopyOrderNote = value;
                RaisePropertyChanged("IsCopyOrderNote");
            }
        }
        /// <summary>
        /// IsCustomerLocked を取得または設定します。
        /// </summary>
        public Boolean IsCustomerLocked
        {
            get
            {
                return _IsCustomerLocked;
            }
            set
            {
                if (_IsCustomerLocked == value)
                {
                    return;
                }
                _IsCustomerLocked = value;
                RaisePropertyChanged("IsCustomerLocked");
            }
        }
        /// <summary>
        /// IsEnterFromTelephoneToSearch を取得または設定します。
        /// </summary>
        public Boolean IsEnterFromTelephoneToSearch
        {
            get
            {
                return _isEnterFromTelephoneToSearch;
            }
            set
            {
                if (_isEnterFromTelephoneToSearch == value)
                {
                    return;
                }
                _isEnterFromTelephoneToSearch = value;
                RaisePropertyChanged("IsEnterFromTelephoneToSearch");
            }
        }
        /// <summary>
        /// IsFixedCustomer を取得または設定します。
        /// </summary>
        public Boolean IsFixedCustomer
        {
            get
            {
                return _IsFixedCustomer;
            }
            set
            {
                if (_IsFixedCustomer == value)
                {
                    return;
                }
                _IsFixedCustomer = value;
                RaisePropertyChanged("IsFixedCustomer");
            }
        }
        /// <summary>
        /// IsNarrowSearchCustomerTelephone を取得または設定します。
        /// </summary>
        public Boolean IsNarrowSearchCustomerTelephone
        {
            get
            {
                return _IsNarrowSearchCustomerTelephone;
            }
            set
            {
                if (_IsNarrowSearchCustomerTelephone == value)
                {
                    return;
                }
                _IsNarrowSearchCustomerTelephone = value;
                RaisePropertyChanged("IsNarrowSearchCustomerTelephone");
            }
        }
        /// <summary>
        /// IsRequiredCustomerKana を取得または設定します。
        /// </summary>
        public Boolean IsRequiredCustomerKana
        {
            get
            {
                return _IsRequiredCustomerKana;
            }
            set
            {
                if (_IsRequiredCustomerKana == value)
                {
                    return;
                }
                _IsRequiredCustomerKana = value;
                RaisePropertyChanged("IsRequiredCustomerKana");
            }
        }
        /// <summary>
        /// IsRequiredCustomerName を取得または設定します。
        /// </summary>
        public Boolean IsRequiredCustomerName
        {
            get
            {
                return _IsRequiredCustomerName;
            }
            set
            {
                if (_IsRequiredCustomerName == value)
                {
                    return;
                }
                _IsRequiredCustomerName = value;
                RaisePropertyChanged("IsRequiredCustomerName");
            }
        }
        /// <summary>
        /// IsSearchCustomerAllType を取得または設定します。
        /// </summary>
        public Boolean IsSearchCustomerAllType
        {
            get
            {
                return _IsSearchCustomerAllType;
            }
            set
            {
                if (_IsSearchCustomerAllType == value)
                {
                    return;
                }
                _IsSearchCustomerAllType = value;
                RaisePropertyChanged("IsSearchCustomerAllType");
            }
        }
        /// <summary>
        /// IsUseOrderHistoryWindow を取得または設定します。
        /// </summary>
        public Boolean IsUseOrderHistoryWindow
        {
            get
            {
                return _IsUseOrderHistoryWindow;
            }
            set
            {
                if (_IsUseOrderHistoryWindow == value)
                {
                    return;
                }
                _IsUseOrderHistoryWindow = value;
                RaisePropertyChanged("IsUseOrderHistoryWindow");
            }
        }
        /// <summary>
        /// IsValidateAccountDate を取得または設定します。
        /// </summary>
        public Boolean IsValidateAccountDate
        {
            get
            {
                return _IsValidateAccountDate;
            }
            set
            {
                if (_IsValidateAccountDate == value)
                {
                    return;
                }
                _IsValidateAccountDate = value;
                RaisePropertyChanged("IsValidateAccountDate");
            }
        }
        /// <summary>
        /// IsValidateDeliverInfo を取得または設定します。
        /// </summary>
        public Boolean IsValidateDeliverInfo
        {
            get
            {
                return _IsValidateDeliverInfo;
            }
            set
            {
                if (_IsValidateDeliverInfo == value)
                {
                    return;
                }
                _IsValidateDeliverInfo = value;
                RaisePropertyChanged("IsValidateDeliverInfo");
            }
        }
        /// <summary>
        /// IsValidateDuplicateCustomer を取得または設定します。
        /// </summary>
        public Boolean IsValidateDuplicateCustomer
        {
            get
            {
                return _IsValidateDuplicateCustomer;
            }
            set
            {
                if (_IsValidateDuplicateCustomer == value)
                {
                    return;
                }
                _IsValidateDuplicateCustomer = value;
                RaisePropertyChanged("IsValidateDuplicateCustomer");
            }
        }
        /// <summary>
        /// IsValidateUpdateCustomerInfo を取得または設定します。
        /// </summary>
        public Boolean IsValidateUpdateCustomerInfo
        {
            get
            {
                return _IsValidateUpdateCustomerInfo;
            }
            set
            {
                if (_IsValidateUpdateCustomerInfo == value)
                {
                    return;
                }
                _IsValidateUpdateCustomerInfo = value;
                RaisePropertyChanged("IsValidateUpdateCustomerInfo");
            }
        }
        /// <summary>
        /// LockedAgreedValue を取得または設定します。
        /// </summary>
        public Boolean LockedAgreedValue
        {
            get
            {
                return _LockedAgreedValue;
            }
            set
            {
                if (_LockedAgreedValue == value)
                {
                    return;
                }
                _LockedAgreedValue = value;
                RaisePropertyChanged("LockedAgreedValue");
            }
        }
        /// <summary>
        /// OrderHistoryTerm を取得または設定します。
        /// </summary>
        public OrderHistoryTerm OrderHistoryTerm
        {
            get
            {
                // Update sends only the Term of the selection, the number of months. A null
                // selection would leave nothing to read when saving.
                return _OrderHistoryTerm;
            }
            set
            {
                if (Object.Equals(_OrderHistoryTerm, value))
                {
                    return;
                }
                _OrderHistoryTerm = value;
                RaisePropertyChanged("OrderHistoryTerm");
            }
        }
        /// <summary>
        /// UsePackingAndWeight を取得または設定します。
        /// </summary>
        public Boolean UsePackingAndWeight
        {
            get
            {
                return _UsePackingAndWeight;
            }
            set
            {
                if (_UsePackingAndWeight == value)
                {
                    return;
                }
                _UsePackingAndWeight = value;
                RaisePropertyChanged("UsePackingAndWeight");
            }
        }
        /// <summary>
        /// Billers を取得または設定します。
        /// </summary>
        public ObservableCollection<Biller> Billers
        {
            get
            {
                // Replaced in SetBilling by a new collection from Billers.Create.
                return _Billers;
            }
            set
            {
                if (Object.Equals(_Billers, value))
                {
                    return;
                }
                _Billers = value;
                RaisePropertyChanged("Billers");
            }
        }
        /// <summary>
        /// CarryOverName を取得または設定します。
        /// </summary>
        public String CarryOverName
        {
            get
            {
                return _CarryOverName;
            }
            set
            {
                if (Object.Equals(_CarryOverName, value))
                {
                    return;
                }
                _CarryOverName = value;
                RaisePropertyChanged("CarryOverName");
            }
        }
        /// <summary>
        /// DefaultBiller を取得または設定します。
        /// </summary>
        public Int32 DefaultBiller
        {
            get
            {
                return _DefaultBiller;
            }
            set
            {
                if (_DefaultBiller == value)
                {
                    return;
                }
                _DefaultBiller = value;
                RaisePropertyChanged("DefaultBiller");
            }
        }
        /// <summary>
        /// IsHiddenPayment を取得または設定します。
        /// </summary>
        public Boolean IsHiddenPayment
        {
            get
            {
                return _IsHiddenPayment;
            }
            set
            {
                if (_IsHiddenPayment == value)
                {
                    return;
                }
                _IsHiddenPayment = value;
                RaisePropertyChanged("IsHiddenPayment");
            }
        }
        /// <summary>
        /// IsShowTaxOfBillHeader を取得または設定します。
        /// </summary>
        public Boolean IsShowTaxOfBillHeader
        {
            get
            {
                // Also written by the IsVisiblePreviousCharge setter, which sets it to false
                // whenever previous charge is switched on.
                return _IsShowTaxOfBillHeader;
            }
            set
            {
                if (_IsShowTaxOfBillHeader == value)
                {
                    return;
                }
                _IsShowTaxOfBillHeader = value;
                RaisePropertyChanged("IsShowTaxOfBillHeader");
            }
        }
        /// <summary>
        /// IsVisibleBillPeriod を取得または設定します。
        /// </summary>
        public Boolean IsVisibleBillPeriod
        {
            get
            {
                return _IsVisibleBillPeriod;
            }
            set
            {
                if (_IsVisibleBillPeriod == value)
                {
                    return;
                }
                _IsVisibleBillPeriod = value;
                RaisePropertyChanged("IsVisibleBillPeriod");
            }
        }
        /// <summary>
        /// IsVisibleBillPrintDateTime を取得または設定します。
        /// </summary>
        public Boolean IsVisibleBillPrintDateTime
        {
            get
            {
                return _IsVisibleBillPrintDateTime;
            }
            set
            {
                if (_IsVisibleBillPrintDateTime == value)
                {
                    return;
                }
                _IsVisibleBillPrintDateTime = value;
                RaisePropertyChanged("IsVisibleBillPrintDateTime");
            }
        }
        /// <summary>
        /// IsVisibleBillPrintOperator を取得または設定します。
        /// </summary>
        public Boolean IsVisibleBillPrintOperator
        {
            get
            {
                return _IsVisibleBillPrintOperator;
            }
            set
            {
                // Object.Equals boxes the two Boolean values and gives the same result as ==.
                if (Object.Equals(_IsVisibleBillPrintOperator, value))
                {
                    return;
                }
                _IsVisibleBillPrintOperator = value;
                RaisePropertyChanged("IsVisibleBillPrintOperator");
            }
        }
        /// <summary>
        /// IsVisibleBillSeal を取得または設定します。
        /// </summary>
        public Boolean IsVisibleBillSeal
        {
            get
            {
                return _IsVisibleBillSeal;
            }
            set
            {
                if (_IsVisibleBillSeal == value)
                {
                    return;
                }
                _IsVisibleBillSeal = value;
                RaisePropertyChanged("IsVisibleBillSeal");
            }
        }
        /// <summary>
        /// IsVisibleCarryOver を取得または設定します。
        /// </summary>
        public Boolean IsVisibleCarryOver
        {
            get
            {
                return _IsVisibleCarryOver;
            }
            set
            {
                if (_IsVisibleCarryOver == value)
                {
                    return;
                }
                _IsVisibleCarryOver = value;
                RaisePropertyChanged("IsVisibleCarryOver");
            }
        }
        /// <summary>
        /// IsVisiblePayPlanDate を取得または設定します。
        /// </summary>
        public Boolean IsVisiblePayPlanDate
        {
            get
            {
                return _IsVisiblePayPlanDate;
            }
            set
            {
                if (_IsVisiblePayPlanDate == value)
                {
                    return;
                }
                _IsVisiblePayPlanDate = value;
                RaisePropertyChanged("IsVisiblePayPlanDate");
            }
        }
        /// <summary>
        /// IsVisiblePresentBalance を取得または設定します。
        /// </summary>
        public Boolean IsVisiblePresentBalance
        {
            get
            {
                return _IsVisiblePresentBalance;
            }
            set
            {
                if (_IsVisiblePresentBalance == value)
                {
                    return;
                }
                _IsVisiblePresentBalance = value;
                RaisePropertyChanged("IsVisiblePresentBalance");
            }
        }
        /// <summary>
        /// IsVisiblePreviousAdjustment を取得または設定します。
        /// </summary>
        public Boolean IsVisiblePreviousAdjustment
        {
            get
            {
                return _IsVisiblePreviousAdjustment;
            }
            set
            {
                if (_IsVisiblePreviousAdjustment == value)
                {
                    return;
                }
                _IsVisiblePreviousAdjustment = value;
                RaisePropertyChanged("IsVisiblePreviousAdjustment");
            }
        }
        /// <summary>
        /// IsVisiblePreviousCharge を取得または設定します。
        /// </summary>
        public Boolean IsVisiblePreviousCharge
        {
            get
            {
                return _IsVisiblePreviousCharge;
            }
            set
            {
                if (_IsVisiblePreviousCharge == value)
                {
                    return;
                }
                _IsVisiblePreviousCharge = value;
                RaisePropertyChanged("IsVisiblePreviousCharge");

                // Switching previous charge on forces IsShowTaxOfBillHeader off, and switching it
                // off leaves the tax flag alone. SetBilling loads the tax flag first, so a stored
                // true for previous charge turns a stored true for the tax flag into false on
                // screen, and Update then saves false.
                if (_IsVisiblePreviousCharge)
                {
                    IsShowTaxOfBillHeader = false;
                }
            }
        }
        /// <summary>
        /// IsVisiblePreviousReceipt を取得または設定します。
        /// </summary>
        public Boolean IsVisiblePreviousReceipt
        {
            get
            {
                return _IsVisiblePreviousReceipt;
            }
            set
            {
                if (_IsVisiblePreviousReceipt == value)
                {
                    return;
                }
                _IsVisiblePreviousReceipt = value;
                RaisePropertyChanged("IsVisiblePreviousReceipt");
            }
        }
        /// <summary>
        /// IsVisibleTotalTaxOnFooter を取得または設定します。
        /// </summary>
        public Boolean IsVisibleTotalTaxOnFooter
        {
            get
            {
                return _IsVisibleTotalTaxOnFooter;
            }
            set
            {
                if (_IsVisibleTotalTaxOnFooter == value)
                {
                    return;
                }
                _IsVisibleTotalTaxOnFooter = value;
                RaisePropertyChanged("IsVisibleTotalTaxOnFooter");
            }
        }
        /// <summary>
        /// PresentBalanceName を取得または設定します。
        /// </summary>
        public String PresentBalanceName
        {
            get
            {
                return _PresentBalanceName;
            }
            set
            {
                if (Object.Equals(_PresentBalanceName, value))
                {
                    return;
                }
                _PresentBalanceName = value;
                RaisePropertyChanged("PresentBalanceName");
            }
        }
        /// <summary>
        /// PresentChargeName を取得または設定します。
        /// </summary>
        public String PresentChargeName
        {
            get
            {
                return _PresentChargeName;
            }
            set
            {
                if (Object.Equals(_PresentChargeName, value))
                {
                    return;
                }
                _PresentChargeName = value;
                RaisePropertyChanged("PresentChargeName");
            }
        }
        /// <summary>
        /// PreviousAdjustmentName を取得または設定します。
        /// </summary>
        public String PreviousAdjustmentName
        {
            get
            {
                return _PreviousAdjustmentName;
            }
            set
            {
                if (Object.Equals(_PreviousAdjustmentName, value))
                {
                    return;
                }
                _PreviousAdjustmentName = value;
                RaisePropertyChanged("PreviousAdjustmentName");
            }
        }
        /// <summary>
        /// PreviousChargeName を取得または設定します。
        /// </summary>
        public String PreviousChargeName
        {
            get
            {
                return _PreviousChargeName;
            }
            set
            {
                if (Object.Equals(_PreviousChargeName, value))
                {
                    return;
                }
                _PreviousChargeName = value;
                RaisePropertyChanged("PreviousChargeName");
            }
        }
        /// <summary>
        /// PreviousReceiptName を取得または設定します。
        /// </summary>
        public String PreviousReceiptName
        {
            get
            {
                return _PreviousReceiptName;
            }
            set
            {
                if (Object.Equals(_PreviousReceiptName, value))
                {
                    return;
                }
                _PreviousReceiptName = value;
                RaisePropertyChanged("PreviousReceiptName");
            }
        }
        /// <summary>
        /// ShowNoChargeOfBillDetail を取得または設定します。
        /// </summary>
        public Boolean ShowNoChargeOfBillDetail
        {
            get
            {
                return _ShowNoChargeOfBillDetail;
            }
            set
            {
                if (_ShowNoChargeOfBillDetail == value)
                {
                    return;
                }
                _ShowNoChargeOfBillDetail = value;
                RaisePropertyChanged("ShowNoChargeOfBillDetail");
            }
        }
        /// <summary>
        /// ShowSealAllPages を取得または設定します。
        /// </summary>
        public Boolean ShowSealAllPages
        {
            get
            {
                return _ShowSealAllPages;
            }
            set
            {
                // Compares through the property getter, which returns the field, so the result
                // equals comparing _ShowSealAllPages directly.
                if (ShowSealAllPages == value)
                {
                    return;
                }
                _ShowSealAllPages = value;
                RaisePropertyChanged("ShowSealAllPages");
            }
        }
        /// <summary>
        /// UseReceiptAdjustment を取得または設定します。
        /// </summary>
        public Boolean UseReceiptAdjustment
        {
            get
            {
                return _UseReceiptAdjustment;
            }
            set
            {
                // Also compares through the getter, with the same result as comparing the field.
                if (UseReceiptAdjustment == value)
                {
                    return;
                }
                _UseReceiptAdjustment = value;
                RaisePropertyChanged("UseReceiptAdjustment");
            }
        }
        /// <summary>
        /// DriverBillDiscountName1 を取得または設定します。
        /// </summary>
        public String DriverBillDiscountName1
        {
            get
            {
                return _DriverBillDiscountName1;
            }
            set
            {
                // Null or empty text is rejected with a message naming this slot. There is no
                // equal-value early return, so setting the same text again still refreshes the
                // error and the command.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillDiscountName1"] = "値引1 を空にはできません。値引の名称を設定して下さい。";
                }
                else
                {
                    _errors["DriverBillDiscountName1"] = null;
                }
                // Stored even when empty. The _errors entry keeps CanUpdate false until a name is
                // entered.
                _DriverBillDiscountName1 = value;
                RaisePropertyChanged("DriverBillDiscountName1");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverBillDiscountName2 を取得または設定します。
        /// </summary>
        public String DriverBillDiscountName2
        {
            get
            {
                return _DriverBillDiscountName2;
            }
            set
            {
                // Same rule as DriverBillDiscountName1, with a message that names slot 2.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillDiscountName2"] = "値引2 を空にはできません。値引の名称を設定して下さい。";
                }
                else
                {
                    _errors["DriverBillDiscountName2"] = null;
                }
                _DriverBillDiscountName2 = value;
                RaisePropertyChanged("DriverBillDiscountName2");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverBillDiscountName3 を取得または設定します。
        /// </summary>
        public String DriverBillDiscountName3
        {
            get
            {
                return _DriverBillDiscountName3;
            }
            set
            {
                // Same rule as the other discount names. An empty slot 3 alone is enough to
                // disable Update.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillDiscountName3"] = "値引3 を空にはできません。値引の名称を設定して下さい。";
                }
                else
                {
                    _errors["DriverBillDiscountName3"] = null;
                }
                _DriverBillDiscountName3 = value;
                RaisePropertyChanged("DriverBillDiscountName3");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverBillDiscountName4 を取得または設定します。
        /// </summary>
        public String DriverBillDiscountName4
        {
            get
            {
                return _DriverBillDiscountName4;
            }
            set
            {
                // Same rule as the other discount names, for slot 4.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillDiscountName4"] = "値引4 を空にはできません。値引の名称を設定して下さい。";
                }
                else
                {
                    _errors["DriverBillDiscountName4"] = null;
                }
                _DriverBillDiscountName4 = value;
                RaisePropertyChanged("DriverBillDiscountName4");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverBillSummary を取得または設定します。
        /// </summary>
        public String DriverBillSummary
        {
            get
            {
                return _DriverBillSummary;
            }
            set
            {
                // The only driver-bill text without validation. Empty text is accepted, yet the
                // command state is still refreshed.
                _DriverBillSummary = value;
                RaisePropertyChanged("DriverBillSummary");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverBillTitle1 を取得または設定します。
        /// </summary>
        public String DriverBillTitle1
        {
            get
            {
                return _DriverBillTitle1;
            }
            set
            {
                // An empty title is rejected. SetDriver loads it through this setter, so a blank
                // stored title shows its error as soon as the screen opens.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillTitle1"] = "下払請求書のタイトルを空にはできません。タイトルを設定して下さい。";
                }
                else
                {
                    _errors["DriverBillTitle1"] = null;
                }
                _DriverBillTitle1 = value;
                RaisePropertyChanged("DriverBillTitle1");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverBillTitle2 を取得または設定します。
        /// </summary>
        public String DriverBillTitle2
        {
            get
            {
                return _DriverBillTitle2;
            }
            set
            {
                // The second title follows the same empty-text rule, with its own message.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillTitle2"] = "下払請求書のタイトル(会社控え)を空にはできません。タイトルを設定して下さい。";
                }
                else
                {
                    _errors["DriverBillTitle2"] = null;
                }
                _DriverBillTitle2 = value;
                RaisePropertyChanged("DriverBillTitle2");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverComboBoxSortType を取得または設定します。
        /// </summary>
        public DriverComboBoxSortType DriverComboBoxSortType
        {
            get
            {
                // Loaded from SystemInfo in SetDriver and sent unchanged by Update.
                return _DriverComboBoxSortType;
            }
            set
            {
                if (_DriverComboBoxSortType == value)
                {
                    return;
                }
                _DriverComboBoxSortType = value;
                RaisePropertyChanged("DriverComboBoxSortType");
            }
        }
        /// <summary>
        /// DriverComboBoxSortTypes を取得または設定します。
        /// </summary>
        public ObservableCollection<DriverSortType> DriverComboBoxSortTypes
        {
            get
            {
                // Set once by SetDriverComboBoxSortTypes with three fixed entries.
                return _DriverComboBoxSortTypes;
            }
            set
            {
                if (Object.Equals(_DriverComboBoxSortTypes, value))
                {
                    return;
                }
                _DriverComboBoxSortTypes = value;
                RaisePropertyChanged("DriverComboBoxSortTypes");
            }
        }
        /// <summary>
        /// IsChangePatternToCarNumberOfDriverBill を取得または設定します。
        /// </summary>
        public Boolean IsChangePatternToCarNumberOfDriverBill
        {
            get
            {
                return _IsChangePatternToCarNumberOfDriverBill;
            }
            set
            {
                if (_IsChangePatternToCarNumberOfDriverBill == value)
                {
                    return;
                }
                _IsChangePatternToCarNumberOfDriverBill = value;
                RaisePropertyChanged("IsChangePatternToCarNumberOfDriverBill");
            }
        }
        /// <summary>
        /// DriverBillPriceVisible を取得または設定します。
        /// </summary>
        public Boolean IsDriverBillPriceVisible
        {
            get
            {
                return _isDriverBillPriceVisible;
            }
            set
            {
                if (_isDriverBillPriceVisible == value)
                {
                    return;
                }
                _isDriverBillPriceVisible = value;
                RaisePropertyChanged("IsDriverBillPriceVisible");
            }
        }
        /// <summary>
        /// DriverBillSalesVisible を取得または設定します。
        /// </summary>
        public Boolean IsDriverBillSalesVisible
        {
            get
            {
                return _IsDriverBillSalesVisible;
            }
            set
            {
                if (_IsDriverBillSalesVisible == value)
                {
                    return;
                }
                _IsDriverBillSalesVisible = value;
                RaisePropertyChanged("IsDriverBillSalesVisible");
            }
        }
        /// <summary>
        /// DriverSalesVisible を取得または設定します。
        /// </summary>
        public Boolean IsDriverSalesVisible
        {
            get
            {
                return _IsDriverSalesVisible;
            }
            set
            {
                if (_IsDriverSalesVisible == value)
                {
                    return;
                }
                _IsDriverSalesVisible = value;
                RaisePropertyChanged("IsDriverSalesVisible");
            }
        }
        /// <summary>
        /// IsPostalAddressOfDriverBill を取得または設定します。
        /// </summary>
        public Boolean IsPostalAddressOfDriverBill
        {
            get
            {
                return _IsPostalAddressOfDriverBill;
            }
            set
            {
                if (_IsPostalAddressOfDriverBill == value)
                {
                    return;
                }
                _IsPostalAddressOfDriverBill = value;
                RaisePropertyChanged("IsPostalAddressOfDriverBill");
            }
        }
        /// <summary>
        /// DriverBillExtraCharge1 を取得または設定します。
        /// </summary>
        public String DriverBillExtraCharge1
        {
            get
            {
                return _driverBillExtraCharge1;
            }
            set
            {
                // Sent to the updater as RiderBillExtraCharge1. The loading side reads
                // SystemInfo.DriverBillExtraCharge1.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillExtraCharge1"] = "その他手当1を空にはできません。手当の名称を設定して下さい。";
                }
                else
                {
                    _errors["DriverBillExtraCharge1"] = null;
                }
                _driverBillExtraCharge1 = value;
                RaisePropertyChanged("DriverBillExtraCharge1");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverBillExtraCharge2 を取得または設定します。
        /// </summary>
        public String DriverBillExtraCharge2
        {
            get
            {
                return _driverBillExtraCharge2;
            }
            set
            {
                // Same empty-text rule as slot 1. Saved under RiderBillExtraCharge2.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillExtraCharge2"] = "その他手当2を空にはできません。手当の名称を設定して下さい。";
                }
                else
                {
                    _errors["DriverBillExtraCharge2"] = null;
                }
                _driverBillExtraCharge2 = value;
                RaisePropertyChanged("DriverBillExtraCharge2");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverBillExtraCharge3 を取得または設定します。
        /// </summary>
        public String DriverBillExtraCharge3
        {
            get
            {
                return _driverBillExtraCharge3;
            }
            set
            {
                // Same empty-text rule. Saved under RiderBillExtraCharge3.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillExtraCharge3"] = "その他手当3を空にはできません。手当の名称を設定して下さい。";
                }
                else
                {
                    _errors["DriverBillExtraCharge3"] = null;
                }
                _driverBillExtraCharge3 = value;
                RaisePropertyChanged("DriverBillExtraCharge3");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// DriverBillExtraCharge4 を取得または設定します。
        /// </summary>
        public String DriverBillExtraCharge4
        {
            get
            {
                return _driverBillExtraCharge4;
            }
            set
            {
                // Same empty-text rule. Saved under RiderBillExtraCharge4.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["DriverBillExtraCharge4"] = "その他手当4を空にはできません。手当の名称を設定して下さい。";
                }
                else
                {
                    _errors["DriverBillExtraCharge4"] = null;
                }
                _driverBillExtraCharge4 = value;
                RaisePropertyChanged("DriverBillExtraCharge4");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// RiderBillAllowance1 を取得または設定します。
        /// </summary>
        public String RiderBillAllowance1
        {
            get
            {
                return _RiderBillAllowance1;
            }
            set
            {
                // Loaded from SystemInfo.DriverBillAllowance1 in SetDriver and sent to the updater
                // under this same name.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["RiderBillAllowance1"] = "ドライバー追加手当1を空にはできません。手当の名称を設定して下さい。";
                }
                else
                {
                    _errors["RiderBillAllowance1"] = null;
                }
                _RiderBillAllowance1 = value;
                RaisePropertyChanged("RiderBillAllowance1");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// RiderBillAllowance2 を取得または設定します。
        /// </summary>
        public String RiderBillAllowance2
        {
            get
            {
                return _RiderBillAllowance2;
            }
            set
            {
                // Loaded from SystemInfo.DriverBillAllowance2. An empty value disables Update like
                // the other names.
                if (String.IsNullOrEmpty(value))
                {
                    _errors["RiderBillAllowance2"] = "ドライバー追加手当2を空にはできません。手当の名称を設定して下さい。";
                }
                else
                {
                    _errors["RiderBillAllowance2"] = null;
                }
                _RiderBillAllowance2 = value;
                RaisePropertyChanged("RiderBillAllowance2");

                if (Livet.DispatcherHelper.UIDispatcher != null)
                {
                    UpdateCommand.RaiseCanExecuteChanged();
                }
            }
        }
        /// <summary>
        /// ShowNoChargeOfDriverBillDetail を取得または設定します。
        /// </summary>
        public Boolean ShowNoChargeOfDriverBillDetail
        {
            get
            {
                return _ShowNoChargeOfDriverBillDetail;
            }
            set
            {
                if (_ShowNoChargeOfDriverBillDetail == value)
                {
                    return;
                }
                _ShowNoChargeOfDriverBillDetail = value;
                RaisePropertyChanged("ShowNoChargeOfDriverBillDetail");
            }
        }
        /// <summary>
        /// ShowDepositAmountInSalesList を取得または設定します。
        /// </summary>
        public Boolean ShowDepositAmountInSalesList
        {
            get
            {
                return _ShowDepositAmountInSalesList;
            }
            set
            {
                if (_ShowDepositAmountInSalesList == value)
                {
                    return;
                }
                _ShowDepositAmountInSalesList = value;
                RaisePropertyChanged("ShowDepositAmountInSalesList");
            }
        }
        /// <summary>
        /// CsvEncoding を取得または設定します。
        /// </summary>
        public Encoding CsvEncoding
        {
            get
            {
                return _CsvEncoding;
            }
            set
            {
                // Encoding does not overload ==, so this is a reference comparison. A different
                // Encoding instance counts as a change even if it describes the same encoding.
                if (_CsvEncoding == value)
                {
                    return;
                }
                _CsvEncoding = value;
                RaisePropertyChanged("CsvEncoding");
            }
        }
        /// <summary>
        /// CsvSeparator を取得または設定します。
        /// </summary>
        public Int32 CsvSeparator
        {
            get
            {
                // 0 for comma and 1 for tab, as mapped from the stored text in SetCsv.
                return _CsvSeparator;
            }
            set
            {
                if (_CsvSeparator == value)
                {
                    return;
                }
                _CsvSeparator = value;
                RaisePropertyChanged("CsvSeparator");
            }
        }
        /// <summary>
        /// Encodings を取得または設定します。
        /// </summary>
        public ObservableCollection<EncodingItem> Encodings
        {
            get
            {
                return _Encodings;
            }
            set
            {
                // Reference comparison: assigning a new collection always raises the notification.
                if (_Encodings == value)
                {
                    return;
                }
                _Encodings = value;
                RaisePropertyChanged("Encodings");
            }
        }
        /// <summary>
        /// IsCsvQuote を取得または設定します。
        /// </summary>
        public Boolean IsCsvQuote
        {
            get
            {
                return _IsCsvQuote;
            }
            set
            {
                if (_IsCsvQuote == value)
                {
                    return;
                }
                _IsCsvQuote = value;
                RaisePropertyChanged("IsCsvQuote");
            }
        }
        /// <summary>
        /// 営業時間を、標準設定（00:00〜23:59）に設定するコマンドを取得します。
        /// </summary>
        public ViewModelCommand DefaultOpenTimeCommand
        {
            get
            {
                // Created on first read and reused. It has no CanExecute guard, so it is always
                // enabled.
                if (_DefaultOpenTimeCommand == null)
                {
                    _DefaultOpenTimeCommand = new ViewModelCommand(DefaultOpenTime);
                }
                return _DefaultOpenTimeCommand;
            }
        }
        /// <summary>
        /// 営業時間を、標準設定（00:00〜23:59）に設定します。
        /// </summary>
        private void DefaultOpenTime()
        {
            // Each assignment goes through its setter, which reruns its own checks and
            // ValidateOpenTime. After the last one, start "0000" and end "2359" pass the order
            // check, and no order message is left under EndHour.
            StartHour = "00";
            StartMinute = "00";
            EndHour = "23";
            EndMinute = "59";
        }
        /// <summary>
        /// システム設定を更新するコマンドを取得します。
        /// </summary>
        public ViewModelCommand UpdateCommand
        {
            get
            {
                if (_UpdateCommand == null)
                {
                    // Created on first read with CanUpdate as its guard. The validating setters
                    // call RaiseCanExecuteChanged so the guard is evaluated again.
                    _UpdateCommand = new ViewModelCommand(Update, CanUpdate);
                }
                return _UpdateCommand;
            }
        }
        /// <summary>
        /// コマンドを実行できるかどうかを確認します。
        /// </summary>
        /// <returns>コマンドを実行できる場合は true。それ以外は false。</returns>
        private Boolean CanUpdate()
        {
            // Error is inherited. The command is enabled only while it is null or empty, that is,
            // while no _errors entry reports a problem.
            return String.IsNullOrEmpty(Error);
        }
        /// <summary>
        /// システム設定を更新します。
        /// </summary>
        private void Update()
        {
            // The confirmation box is owned by a new Window with Topmost set. That window is never
            // shown and is closed right after the box returns. Yes is the default button.
            var owner = new Window() { Topmost = true };
            var answer = MessageBox.Show(
                owner, "システム設定を更新しますが、よろしいですか?", "システム メンテナンス",
                MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.Yes);
            owner.Close();
            // Any answer other than Yes, including closing the box, returns with nothing saved.
            if (answer != MessageBoxResult.Yes)
            {
                return;
            }
            // Values are read through the properties, so getters such as OmitPrefecture1 turn null
            // into "". OrderHistoryTerm and RouteCalcPriority are reduced to their Term and Id.
            // The four DriverBillExtraCharge values are sent under RiderBillExtraCharge names.
            SystemInfoUpdater updater = new SystemInfoUpdater()
            {
                AllowedMinutes = AllowedMinutes,
                AverageSpeed = AverageSpeed,
                BreakTime = BreakTime,
                CarryOverName = CarryOverName,
                CsvEncoding = CsvEncoding,
                CsvSeparator = CsvSeparator,
                CustomerCodeDigitsLength = CustomerCodeDigitsLength,
                CustomerFirstFocus = CustomerFirstFocus,
                DefaultAccountDateType = DefaultAccountDateType,
                DefaultBiller = DefaultBiller,
                DefaultBillReportType = DefaultBillReportType,
                DefaultDeliverReserve = DefaultDeliverReserve,
                DefaultLoadingAndUnloadingTime = DefaultLoadingAndUnloadingTime,
                DefaultOrderNote = DefaultOrderNote,
                DefaultReceiptReserve = DefaultReceiptReserve,
                DefDeliverSchduleMinuits = DefDeliverSchduleMinuits,
                DefReceiptSchduleMinuits = DefReceiptSchduleMinuits,
                DeliverySpotScheduleFormat = DeliverySpotScheduleFormat,
                DontCopyClientToRecipt = DontCopyClientToRecipt,
                DriverBillDiscountName1 = DriverBillDiscountName1,
                DriverBillDiscountName2 = DriverBillDiscountName2,
                DriverBillDiscountName3 = DriverBillDiscountName3,
                DriverBillDiscountName4 = DriverBillDiscountName4,
                DriverBillSummary = DriverBillSummary,
                DriverBillTitle1 = DriverBillTitle1,
                DriverBillTitle2 = DriverBillTitle2,
                DriverComboBoxSortType = DriverComboBoxSortType,
                EndHour = EndHour,
                EndMinute = EndMinute,
                IsBeginDeliverOverWriteGoal = IsBeginDeliverOverWriteGoal,
                IsChangePatternToCarNumberOfDriverBill = IsChangePatternToCarNumberOfDriverBill,
                IsCopyAccountNote = IsCopyAccountNote,
                IsCopyOrderNote = IsCopyOrderNote,
                IsCsvQuote = IsCsvQuote,
                IsCustomerLocked = IsCustomerLocked,
                IsDriverBillPriceVisible = IsDriverBillPriceVisible,
                IsDriverBillSalesVisible = IsDriverBillSalesVisible,
                IsEnterFromTelephoneToSearch = IsEnterFromTelephoneToSearch,
                IsExtraAgent = IsExtraAgent,
                IsExtraAssist = IsExtraAssist,
                IsExtraBasic = IsExtraBasic,
                IsExtraHand = IsExtraHand,
                IsExtraOption = IsExtraOption,
                IsExtraOther = IsExtraOther,
                IsExtraOutside = IsExtraOutside,
                IsExtraStopat = IsExtraStopat,
                IsExtraStorage = IsExtraStorage,
                IsExtraWait = IsExtraWait,
                IsFilterDriverGroup = IsFilterDriverGroup,
                IsFixedCustomer = IsFixedCustomer,
                IsFormatOfDriverInput = IsFormatOfDriverInput,
                IsHiddenIncompleteCustomer = IsHiddenIncompleteCustomer,
                IsHiddenPayment = IsHiddenPayment,
                IsNarrowSearchCustomerTelephone = IsNarrowSearchCustomerTelephone,
                IsOutsideAgent = IsOutsideAgent,
                IsOutsideAssist = IsOutsideAssist,
                IsOutsideBasic = IsOutsideBasic,
                IsOutsideHand = IsOutsideHand,
                IsOutsideOption = IsOutsideOption,
                IsOutsideOther = IsOutsideOther,
                IsOutsideStopat = IsOutsideStopat,
                IsOutsideStorage = IsOutsideStorage,
                IsOutsideWait = IsOutsideWait,
                IsPostalAddressOfDriverBill = IsPostalAddressOfDriverBill,
                IsRequiredCustomerKana = IsRequiredCustomerKana,
                IsRequiredCustomerName = IsRequiredCustomerName,
                IsSalesAccountDiscount = IsSalesAccountDiscount,
                IsSalesTollway = IsSalesTollway,
                IsSearchCustomerAllType = IsSearchCustomerAllType,
                IsSearchDisplayedAddressNumber = IsSearchDisplayedAddressNumber,
                IsSearchDoubleRoute = IsSearchDoubleRoute,
                IsShowNoteOfCustomerOnPhone = IsShowNoteOfCustomerOnPhone,
                IsShowTaxOfBillHeader = IsShowTaxOfBillHeader,
                IsUseAreaPrice = IsUseAreaPrice,
                IsUseDriverStandbyMail = IsUseDriverStandbyMail,
                IsUseOrderHistoryWindow = IsUseOrderHistoryWindow,
                IsUseTollway = IsUseTollway,
                IsWebAttendanceVisible = IsWebAttendanceVisible,
                IsValidateAccountDate = IsValidateAccountDate,
                IsValidateDeliverInfo = IsValidateDeliverInfo,
                IsValidateDuplicateCustomer = IsValidateDuplicateCustomer,
                IsValidateUpdateCustomerInfo = IsValidateUpdateCustomerInfo,
                IsVisibleBillPeriod = IsVisibleBillPeriod,
                IsVisibleBillPrintDateTime = IsVisibleBillPrintDateTime,
                IsVisibleBillPrintOperator = IsVisibleBillPrintOperator,
                IsVisibleBillSeal = IsVisibleBillSeal,
                IsVisibleCarryOver = IsVisibleCarryOver,
                IsVisibleAgreedOfInstruction = IsVisibleAgreedOfInstruction,
                IsVisibleClientOfInstruction = IsVisibleClientOfInstruction,
                IsVisiblePayPlanDate = IsVisiblePayPlanDate,
                IsVisiblePresentBalance = IsVisiblePresentBalance,
                IsVisiblePreviousAdjustment = IsVisiblePreviousAdjustment,
                IsVisiblePreviousCharge = IsVisiblePreviousCharge,
                IsVisiblePreviousReceipt = IsVisiblePreviousReceipt,
                IsVisibleTotalTaxOnFooter = IsVisibleTotalTaxOnFooter,
                IsVisiblePriceOfInstruction = IsVisiblePriceOfInstruction,
                IsWebPriceVisible = IsWebPriceVisible,
                IsWebViewAccountData = IsWebViewAccountData,
                LockedAgreedValue = LockedAgreedValue,
                MovementTimePatternList = MovementTimePatternList,
                OmitPrefecture1 = OmitPrefecture1,
                OmitPrefecture2 = OmitPrefecture2,
                OmitPrefecture3 = OmitPrefecture3,
                OmitPrefecture4 = OmitPrefecture4,
                OrderHistoryTerm = OrderHistoryTerm.Term,
                Prefecture = Prefecture,
                PresentBalanceName = PresentBalanceName,
                PresentChargeName = PresentChargeName,
                PreviousAdjustmentName = PreviousAdjustmentName,
                PreviousChargeName = PreviousChargeName,
                PreviousReceiptName = PreviousReceiptName,
                PriceExtraDigit = PriceExtraDigit,
                PriceExtraRound = PriceExtraRound,
                PriceExtraSalesAll = PriceExtraSalesAll,
                PriceOutsideDigit = PriceOutsideDigit,
                PriceOutsideRound = PriceOutsideRound,
                RiderBillAllowance1 = RiderBillAllowance1,
                RestInterval = RestInterval,
                RiderBillAllowance2 = RiderBillAllowance2,
                RiderBillExtraCharge1 = DriverBillExtraCharge1,
                RiderBillExtraCharge2 = DriverBillExtraCharge2,
                RiderBillExtraCharge3 = DriverBillExtraCharge3,
                RiderBillExtraCharge4 = DriverBillExtraCharge4,
                RouteCalcPriority = (Int32)RouteCalcPriority.Id,
                SalesAccountRoundType = SalesAccountRoundType,
                ShowDeliveryWarningColor = ShowDeliveryWarningColor,
                ShowDepositAmountInSalesList = ShowDepositAmountInSalesList,
                ShowMapControlOfInterrupt = ShowMapControlOfInterrupt,
                ShowNoChargeOfBillDetail = ShowNoChargeOfBillDetail,
                ShowNoChargeOfDriverBillDetail = ShowNoChargeOfDriverBillDetail,
                ShowSealAllPages = ShowSealAllPages,
                ShowSendMailDialogForDelivery = ShowSendMailDialogForDelivery,
                StartHour = StartHour,
                StartMinute = StartMinute,
                TaxRoundType = TaxRoundType,
                UseAllowedMinutes = UseAllowedMinutes,
                UsePackingAndWeight = UsePackingAndWeight,
                UseReceiptAdjustment = UseReceiptAdjustment,
                UseVICS = UseVICS
            };
            // If updater.Update throws, the exception leaves this method before the success
            // message and the window close.
            updater.Update();
            owner = new Window() { Topmost = true };
            // The success message names SystemInfo.ApplicationName. As the message says, the saved
            // settings take effect after logging in again.
            MessageBox.Show(
                owner, "システム設定を更新しました。\r\n更新された設定は、" + SystemInfo.ApplicationName + "をログインし直した後に反映されます。",
                "システム メンテナンス");
            owner.Close();
            // CloseParent is set before the close message is raised, so the value is in place when
            // the view handles the message.
            Window.CloseParent = true;
            // Livet routes the message by its key, so "Close" must match the key of the view's
            // messenger action for the window to close.
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
        }
        /// <summary>
        /// 住所情報を設定します。
        /// </summary>
        private void SetAddress()
        {
            // SetAddress is reached only when SystemInfo has an instance, because SetData checks
            // first.
            IsHiddenIncompleteCustomer = SystemInfo.IsHiddenIncompleteCustomer;
            // Prefecture is loaded before the four omit slots, so their duplicate checks compare
            // against the stored default instead of null.
            Prefecture = SystemInfo.DefaultPrefecture;
            // Slots load in order 1 to 4. Each setter sees only the slots loaded before it as
            // non-empty.
            OmitPrefecture1 = SystemInfo.OmitPrefecture1;
            OmitPrefecture2 = SystemInfo.OmitPrefecture2;
            OmitPrefecture3 = SystemInfo.OmitPrefecture3;
            OmitPrefecture4 = SystemInfo.OmitPrefecture4;
        }
        /// <summary>
        /// 請求書の設定情報を設定します。
        /// </summary>
        private void SetBilling()
        {
            // The billers list is created from Belmeren.dss.Business.Billers. DefaultBiller is kept
            // as an Int32 id and is not checked against this list.
            Billers = Belmeren.dss.Business.Billers.Create();
            // The remaining billing values are straight copies from SystemInfo through their
            // setters.
            DefaultAccountDateType = SystemInfo.DefaultAccountDateType;
            DefaultBiller = SystemInfo.DefaultBiller;
            DefaultBillReportType = SystemInfo.DefaultBillReportType;
            IsVisiblePayPlanDate = SystemInfo.IsVisiblePayPlanDate;
            IsVisibleBillPeriod = SystemInfo.IsVisibleBillPeriod;
            IsVisibleBillPrintDateTime = SystemInfo.IsVisibleBillPrintDateTime;
            IsVisibleBillPrintOperator = SystemInfo.IsVisibleBillPrintOperator;
            IsVisibleBillSeal = SystemInfo.IsVisibleBillSeal;
            IsVisibleTotalTaxOnFooter = SystemInfo.IsVisibleTotalTaxOnFooter;
            IsHiddenPayment = SystemInfo.IsHiddenPayment;
            // Loaded before IsVisiblePreviousCharge, whose setter can then turn this flag back to
            // false.
            IsShowTaxOfBillHeader = SystemInfo.IsShowTaxOfBillHeader;
            // Setting previous charge to true here overrides the tax-header flag loaded just
            // above.
            IsVisiblePreviousCharge = SystemInfo.IsVisiblePreviousCharge;
            IsVisiblePreviousReceipt = SystemInfo.IsVisiblePreviousReceipt;
            IsVisiblePreviousAdjustment = SystemInfo.IsVisiblePreviousAdjustment;
            IsVisibleCarryOver = SystemInfo.IsVisibleCarryOver;
            IsVisiblePresentBalance = SystemInfo.IsVisiblePresentBalance;
            PresentChargeName = SystemInfo.PresentChargeName;
            PreviousChargeName = SystemInfo.PreviousChargeName;
            PreviousReceiptName = SystemInfo.PreviousReceiptName;
            PreviousAdjustmentName = SystemInfo.PreviousAdjustmentName;
            CarryOverName = SystemInfo.CarryOverName;
            PresentBalanceName = SystemInfo.PresentBalanceName;
            ShowNoChargeOfBillDetail = SystemInfo.ShowNoChargeOfBillDetail;
            ShowSealAllPages = SystemInfo.ShowSealAllPages;
            UseReceiptAdjustment = SystemInfo.UseReceiptAdjustment;
        }
        /// <summary>
        /// CSV の設定情報を設定します。
        /// </summary>
        private void SetCsv()
        {
            // Two fixed choices, UTF-8 and Shift JIS. Shift JIS is fetched by its web name through
            // Encoding.GetEncoding.
            ObservableCollection<EncodingItem> items = new ObservableCollection<EncodingItem>()
            {
                new EncodingItem() { Name = "UTF8", Value = System.Text.Encoding.UTF8 },
                new EncodingItem() { Name = "Shift JIS", Value = Encoding.GetEncoding("Shift_JIS") }
            };

            Encodings = items;
            // The selected encoding is taken from SystemInfo directly. The reference comparison in
            // its setter does not look it up in the list.
            CsvEncoding = SystemInfo.CsvEncoding;

            // Text other than "comma" or "tab" leaves CsvSeparator at its current value, which is
            // 0 on a fresh instance.
            switch (SystemInfo.Value("CsvSeparator"))
            {
                case "comma":
                    CsvSeparator = 0;
                    break;
                case "tab":
                    CsvSeparator = 1;
                    break;
            }
            // Convert.ToBoolean accepts "True" or "False" in any letter case.
            IsCsvQuote = Convert.ToBoolean(SystemInfo.Value("CsvQuote"));
        }
        /// <summary>
        /// データを設定します。
        /// </summary>
        private void SetData()
        {
            // SetPriorities runs first, and even without a SystemInfo instance, because SetMap
            // indexes RouteCalcPriorities[0] and [1].
            SetPriorities();
            // Without a SystemInfo instance every group below is skipped, and the properties keep
            // their field defaults, such as "00" for the time parts.
            if (SystemInfo.HasInstance)
            {
                SetAddress();
                SetBilling();
                SetCsv();
                SetDelivery();
                SetDriver();
                SetMap();
                SetPrice();
                SetPriceExtra();
                SetPriceOutside();
                SetOrder();
                // The order among the groups matters where one setter reads another property:
                // SetPriorities before SetMap, and Prefecture before the omit slots inside
                // SetAddress.
                SetSales();
            }
        }
        /// <summary>
        /// 配送スポットの設定情報を設定します。
        /// </summary>
        private void SetDelivery()
        {
            DeliverySpotScheduleFormat = SystemInfo.DeliverySpotScheduleFormat;
            IsUseDriverStandbyMail = SystemInfo.IsUseDriverStandbyMail;
            // True only when the stored text is "1". Most other flags here come from typed
            // SystemInfo properties.
            IsWebAttendanceVisible = SystemInfo.Value("WebAttendanceVisible") == "1";
            IsWebViewAccountData = SystemInfo.IsWebViewAccountData;
            // Loaded through the validating setter. A stored list with, for example, a trailing
            // comma shows its error as soon as the screen opens.
            MovementTimePatternList = SystemInfo.Value("MovementTimePatternList").ToString();
            IsBeginDeliverOverWriteGoal = SystemInfo.IsBeginDeliverOverWriteGoal;
            IsFilterDriverGroup = SystemInfo.IsFilterDriverGroup;
            IsFormatOfDriverInput = SystemInfo.IsFormatOfDriverInput;
            IsShowNoteOfCustomerOnPhone = SystemInfo.IsShowNoteOfCustomerOnPhone;
            IsVisibleAgreedOfInstruction = SystemInfo.IsVisibleAgreedOfInstruction;
            IsVisibleClientOfInstruction = SystemInfo.IsVisibleClientOfInstruction;
            IsVisiblePriceOfInstruction = SystemInfo.IsVisiblePriceOfInstruction;
            ShowDeliveryWarningColor = SystemInfo.ShowDeliveryWarningColor;
            ShowSendMailDialogForDelivery = SystemInfo.ShowSendMailDialogForDelivery;
            // Assigned through the private setter, the only place this value is set.
            IsInstruction = SystemInfo.IsInstruction;
            AverageSpeed = SystemInfo.AverageSpeed;
            BreakTime = SystemInfo.BreakTime;
            DefaultLoadingAndUnloadingTime = SystemInfo.DefaultLoadingAndUnloadingTime;
            RestInterval = SystemInfo.RestInterval;
        }
        /// <summary>
        /// ドライバー支払請求書の設定情報を設定します。
        /// </summary>
        private void SetDriver()
        {
            DriverComboBoxSortType = SystemInfo.DriverComboBoxSortType;
            // The titles, discount names, extra charges and allowances go through setters that
            // flag empty text. Blank stored values therefore show errors and disable Update from
            // the start.
            DriverBillTitle1 = SystemInfo.DriverBillTitle1;
            DriverBillTitle2 = SystemInfo.DriverBillTitle2;
            // Passes through the unvalidated setter, so an empty stored summary raises no error.
            DriverBillSummary = SystemInfo.DriverBillSummary;
            DriverBillDiscountName1 = SystemInfo.DriverBillDiscountName1;
            DriverBillDiscountName2 = SystemInfo.DriverBillDiscountName2;
            DriverBillDiscountName3 = SystemInfo.DriverBillDiscountName3;
            DriverBillDiscountName4 = SystemInfo.DriverBillDiscountName4;
            IsChangePatternToCarNumberOfDriverBill = SystemInfo.IsChangePatternToCarNumberOfDriverBill;
            IsDriverBillPriceVisible = SystemInfo.IsDriverBillPriceVisible;
            IsDriverBillSalesVisible = SystemInfo.IsDriverBillSalesVisible;
            IsPostalAddressOfDriverBill = SystemInfo.IsPostalAddressOfDriverBill;
            // Read from DriverBillExtraCharge properties of SystemInfo. Update writes them back
            // under RiderBillExtraCharge names.
            DriverBillExtraCharge1 = SystemInfo.DriverBillExtraCharge1;
            DriverBillExtraCharge2 = SystemInfo.DriverBillExtraCharge2;
            DriverBillExtraCharge3 = SystemInfo.DriverBillExtraCharge3;
            DriverBillExtraCharge4 = SystemInfo.DriverBillExtraCharge4;
            RiderBillAllowance1 = SystemInfo.DriverBillAllowance1;
            RiderBillAllowance2 = SystemInfo.DriverBillAllowance2;
            ShowNoChargeOfDriverBillDetail = SystemInfo.ShowNoChargeOfDriverBillDetail;
        }
        /// <summary>
        /// ドライバーの並び順を設定します。
        /// </summary>
        private void SetDriverComboBoxSortTypes()
        {
            // Three fixed entries pair a display name with a DriverComboBoxSortType value: driver
            // code, driver name and driver name kana.
            ObservableCollection<DriverSortType> sortTypes = new ObservableCollection<DriverSortType>()
            {
                new DriverSortType() { Name = "ドライバーコード", SortType = DriverComboBoxSortType.DriverCode },
                new DriverSortType() { Name = "ドライバー名", SortType = DriverComboBoxSortType.Name },
                new DriverSortType() { Name = "ドライバー名カナ", SortType = DriverComboBoxSortType.Kana }
            };
            DriverComboBoxSortTypes = sortTypes;
        }
        /// <summary>
        /// ドライバー配送の設定情報を設定します。
        /// </summary>
        private void SetMap()
        {
            AllowedMinutes = SystemInfo.AllowedMinutes;
            IsSearchDisplayedAddressNumber = SystemInfo.IsSearchDisplayedAddressNumber;
            IsSearchDoubleRoute = SystemInfo.IsSearchDoubleRoute;
            // Parsed from text with Convert.ToBoolean, which expects "True" or "False" in any
            // letter case.
            IsUseTollway = Convert.ToBoolean(SystemInfo.Value("RouteConfigUseTollway"));

            // A stored calculation method of 1 selects index 0, time priority. Any other value
            // selects index 1, distance priority.
            if (ConverterModule.ToInt32(SystemInfo.Value("RouteConfigCalcMethod")) == 1)
            {
                RouteCalcPriority = RouteCalcPriorities[0];
            }
            else
            {
                RouteCalcPriority = RouteCalcPriorities[1];
            }
            ShowMapControlOfInterrupt = SystemInfo.ShowMapControlOfInterrupt;
            UseAllowedMinutes = SystemInfo.UseAllowedMinutes;
            UseVICS = SystemInfo.UseVICS;
            ShowUseVICS = SystemInfo.ShowUseVICS;
        }
        /// <summary>
        /// オーダーの設定情報を設定します。
        /// </summary>
        private void SetOrder()
        {
            // Hours and minutes are formatted with "00", so 9 becomes "09". Each setter runs
            // ValidateOpenTime: with the end still at 00:00, loading a start of 09:00 records the
            // order message under EndHour. Loading an end of 18:00 then clears it, because the
            // EndHour setter resets its key before the order check.
            StartHour = SystemInfo.OpenStartHour.Hours.ToString("00");
            StartMinute = SystemInfo.OpenStartHour.Minutes.ToString("00");
            EndHour = SystemInfo.OpenEndHour.Hours.ToString("00");
            EndMinute = SystemInfo.OpenEndHour.Minutes.ToString("00");
            // Receipt is loaded before delivery. With delivery still "00", a receipt of "30" makes
            // ValidateSchedule record the order message under DefDeliverSchduleMinuits. Loading a
            // delivery of "45" next clears it.
            DefReceiptSchduleMinuits = SystemInfo.DefReceiptSchduleMinuits.ToString("00");
            DefDeliverSchduleMinuits = SystemInfo.DefDeliverSchduleMinuits.ToString("00");
            DefaultReceiptReserve = SystemInfo.DefaultReceiptReserve;
            DefaultDeliverReserve = SystemInfo.DefaultDeliverReserve;
            CustomerCodeDigitsLength = SystemInfo.CustomerCodeDigitsLength;
            CustomerFirstFocus = SystemInfo.CustomerFirstFocus;
            IsEnterFromTelephoneToSearch = SystemInfo.IsEnterFromTelephoneToSearch;
            // Goes through the plain setter, with no notification or check.
            DefaultOrderNote = SystemInfo.DefaultOrderNote;

            // Six fixed terms in months; 12 and 24 carry year labels.
            HistoryTerms = new ObservableCollection<OrderHistoryTerm>()
            {
                new OrderHistoryTerm() { Term = 1, Name = "1ヶ月" },
                new OrderHistoryTerm() { Term = 3, Name = "3ヶ月" },
                new OrderHistoryTerm() { Term = 6, Name = "6ヶ月" },
                new OrderHistoryTerm() { Term = 9, Name = "9ヶ月" },
                new OrderHistoryTerm() { Term = 12, Name = "1年" },
                new OrderHistoryTerm() { Term = 24, Name = "2年" }
            };
            // First throws InvalidOperationException when the stored term is not 1, 3, 6, 9, 12 or
            // 24, and that exception leaves the constructor.
            OrderHistoryTerm = HistoryTerms.Where(term => term.Term == SystemInfo.OrderHistoryTerm).First();
            // These two flags are parsed from SystemInfo.Value text with Convert.ToBoolean rather
            // than read from typed properties.
            IsCopyAccountNote = Convert.ToBoolean(SystemInfo.Value("IsCopyAccountNote"));
            IsCopyOrderNote = Convert.ToBoolean(SystemInfo.Value("IsCopyOrderNote"));
            IsUseOrderHistoryWindow = SystemInfo.IsUseOrderHistoryWindow;
            DontCopyClientToRecipt = SystemInfo.DontCopyClientToRecipt;
            IsCustomerLocked = SystemInfo.IsCustomerLocked;
            // Also parsed from text, under the RequiredCustomerKana and RequiredCustomerName
            // entries.
            IsRequiredCustomerKana = Convert.ToBoolean(SystemInfo.Value("RequiredCustomerKana"));
            IsRequiredCustomerName = Convert.ToBoolean(SystemInfo.Value("RequiredCustomerName"));
            IsFixedCustomer = SystemInfo.IsFixedCustomer;
            IsNarrowSearchCustomerTelephone = SystemInfo.IsNarrowSearchCustomerTelephone;
            IsSearchCustomerAllType = SystemInfo.IsSearchCustomerAllType;
            IsValidateAccountDate = SystemInfo.IsValidateAccountDate;
            IsValidateDuplicateCustomer = SystemInfo.IsValidateDuplicateCustomer;
            IsValidateDeliverInfo = SystemInfo.IsValidateDeliverInfo;
            IsValidateUpdateCustomerInfo = SystemInfo.IsValidateUpdateCustomerInfo;
            LockedAgreedValue = SystemInfo.LockedAgreedValue;
            UsePackingAndWeight = SystemInfo.UsePackingAndWeight;
        }
        /// <summary>
        /// 料金の設定情報（その他）を設定します。
        /// </summary>
        private void SetPrice()
        {
            // Parsed from the WebPriceVisible text with Convert.ToBoolean.
            IsWebPriceVisible = Convert.ToBoolean(SystemInfo.Value("WebPriceVisible"));
            SalesAccountRoundType = SystemInfo.SalesAccountRoundType;
            TaxRoundType = SystemInfo.TaxRoundType;
            IsUseAreaPrice = SystemInfo.IsUseAreaPrice;
            IsSalesTollway = SystemInfo.IsSalesTollway;
            IsSalesAccountDiscount = SystemInfo.IsSalesAccountDiscount;
            // Replaces the initial -1 with the stored number parsed by Convert.ToInt32.
            PriceExtraIsShowDetail = Convert.ToInt32(SystemInfo.Value("PriceExtraIsShowDetail"));
            // The stored value is shifted down by one. For example, a stored "1" becomes 0.
            PriceExtraSalesAll = (Convert.ToInt32(SystemInfo.Value("PriceExtraSalesAll")) - 1);
        }
        /// <summary>
        /// 特別料金の設定情報を設定します。
        /// </summary>
        private void SetPriceExtra()
        {
            // Unmatched text leaves PriceExtraRound at its current value. On a fresh instance that
            // is 0, the same as "floor".
            switch (SystemInfo.Value("PriceExtraRoundType"))
            {
                case "floor":
                    PriceExtraRound = 0;
                    break;
                case "ceil":
                    PriceExtraRound = 1;
                    break;
                case "round":
                    PriceExtraRound = 2;
                    break;
            }
            // The stored digit is matched as text, so "100" gives index 2. Any other text keeps
            // the current index.
            switch (SystemInfo.Value("PriceExtraDigit"))
            {
                case "0":
                    PriceExtraDigit = 0;
                    break;
                case "10":
                    PriceExtraDigit = 1;
                    break;
                case "100":
                    PriceExtraDigit = 2;
                    break;
            }
            // Each flag tests one power-of-two bit of the stored mask. For example, 6 is 2 + 4, so
            // besides the basic flag only IsExtraStopat and IsExtraWait come out true.
            Int32 targets = Convert.ToInt32(SystemInfo.Value("PriceExtraTargets"));
            // The basic flag is set to true regardless of the mask, and bit 1 is never read.
            IsExtraBasic = true;
            IsExtraStopat = (targets & 2) == 2;
            IsExtraWait = (targets & 4) == 4;
            IsExtraAgent = (targets & 8) == 8;
            IsExtraHand = (targets & 16) == 16;
            IsExtraStorage = (targets & 32) == 32;
            IsExtraAssist = (targets & 64) == 64;
            IsExtraOption = (targets & 128) == 128;
            IsExtraOther = (targets & 256) == 256;
            // Bit 512 exists only in this mask. The outside-price mask in SetPriceOutside stops at
            // 256.
            IsExtraOutside = (targets & 512) == 512;
        }
        /// <summary>
        /// 地方割増の設定情報を設定します。
        /// </summary>
        private void SetPriceOutside()
        {
            IsUsePriceOutside = SystemInfo.IsUsePriceOutside;
            // Same text-to-index mapping as SetPriceExtra. Unmatched text leaves PriceOutsideRound
            // as it was.
            switch (SystemInfo.PriceOutsideRoundType)
            {
                case "floor":
                    PriceOutsideRound = 0;
                    break;
                case "ceil":
                    PriceOutsideRound = 1;
                    break;
                case "round":
                    PriceOutsideRound = 2;
                    break;
            }
            // Here the digit is a number matched against 0, 10 and 100. In SetPriceExtra the digit
            // is text.
            switch (SystemInfo.PriceOutsideDigit)
            {
                case 0:
                    PriceOutsideDigit = 0;
                    break;
                case 10:
                    PriceOutsideDigit = 1;
                    break;
                case 100:
                    PriceOutsideDigit = 2;
                    break;
            }
            // Decoded like the extra mask. For example, 258 is 256 + 2, so IsOutsideOther and
            // IsOutsideStopat are true, and IsOutsideBasic is forced true.
            UInt32 targets = SystemInfo.PriceOutsideTargets;
            IsOutsideBasic = true;
            IsOutsideStopat = (targets & 2) == 2;
            IsOutsideWait = (targets & 4) == 4;
            IsOutsideAgent = (targets & 8) == 8;
            IsOutsideHand = (targets & 16) == 16;
            IsOutsideStorage = (targets & 32) == 32;
            IsOutsideAssist = (targets & 64) == 64;
            IsOutsideOption = (targets & 128) == 128;
            IsOutsideOther = (targets & 256) == 256;
        }
        /// <summary>
        /// ルート計算時の優先度情報を設定します。
        /// </summary>
        private void SetPriorities()
        {
            // SetMap relies on this order: index 0 is Time and index 1 is Distance.
            RouteCalcPriorities = new ObservableCollection<Priority>()
            {
                new Priority() { Id = CalculatePriority.Time, Name = "時間優先" },
                new Priority() { Id = CalculatePriority.Distance, Name = "距離優先" }
            };
        }
        /// <summary>
        /// 予約状態リストの情報を設定します。
        /// </summary>
        public void SetReserves()
        {
            // Public, so the list can be reloaded after construction. Without a SystemInfo
            // instance the current value is left untouched.
            if (SystemInfo.HasInstance)
            {
                Reserves = SystemInfo.Reserves;
            }
        }
        /// <summary>
        /// 売上の設定情報を設定します。
        /// </summary>
        private void SetSales()
        {
            // The only sales setting, copied straight from SystemInfo.
            ShowDepositAmountInSalesList = SystemInfo.ShowDepositAmountInSalesList;
        }
        /// <summary>
        /// 概要を設定します。
        /// </summary>
        private void SetSummary()
        {
            // Without a SystemInfo instance the summary stays null.
            if (!SystemInfo.HasInstance)
            {
                return;
            }
            String appName = "快走韋駄天";
            // The product name used in the summary depends on SystemInfo.IsQualera.
            if (SystemInfo.IsQualera)
            {
                appName = "AssistPath";
            }
            // The chosen name appears twice in the three-line summary.
            Summary = "システム全般の設定画面です。\n" +
                      "この画面で設定した内容はデータベースに登録され、お客様がご利用のすべての" + appName + "に反映されます。\n" +
                      "更新したシステム設定は、" + appName + "をログインし直した後に反映されますので、ご注意ください。";
        }
        /// <summary>
        /// タイトルを設定します。
        /// </summary>
        protected override void SetTitle()
        {
            // Overrides the base title hook. Without operator information the title is left
            // unchanged. Otherwise it shows the maintenance label followed by the division and
            // operator names in square brackets.
            if (_OperatorInfo != null)
            {
                Title = "システム メンテナンス - [" + OperatorInfo.DivisionName + " - " + OperatorInfo.OperatorName + "]";
            }
        }
        /// <summary>
        /// 文字列が整数に変換できるかどうかを確認します。
        /// </summary>
        private static Boolean IsInteger(String value)
        {
            // Int32.TryParse uses the current culture and allows surrounding whitespace and a
            // leading sign. Null, empty text, "7.5" and values beyond the Int32 range all give
            // false.
            Int32 parsed;
            return Int32.TryParse(value, out parsed);
        }
        /// <summary>
        /// 営業時間情報の入力内容を検証します。
        /// </summary>
        /// <returns>入力差外容が適切な場合は true。それ以外は false。</returns>
        private Boolean ValidateOpenTime()
        {
            // The check returns false without touching any errors when any of the four parts is
            // not a whole number. The per-field errors set by the setters stay in place in that case.
            Boolean result = false;
            if (!IsInteger(_StartHour) ||
                !IsInteger(_StartMinute) ||
                !IsInteger(_EndHour) ||
                !IsInteger(_EndMinute))
            {
                return result;
            }
            // The fields are padded directly instead of through the setters: each setter calls
            // this method, so going through them would recurse. For example, "9" becomes "09".
            _StartHour = Int32.Parse(_StartHour).ToString("00");
            _StartMinute = Int32.Parse(_StartMinute).ToString("00");
            _EndHour = Int32.Parse(_EndHour).ToString("00");
            _EndMinute = Int32.Parse(_EndMinute).ToString("00");
            // Start and end become four-digit texts such as "0930" and "1800". For in-range values
            // both have the same length, so text order matches time order.
            String start = _StartHour + _StartMinute;
            String end = _EndHour + _EndMinute;
            String message = "開始時刻より終了時刻が早い時間に設定されています。修正してください。";
            // Equal start and end, such as 12:00 to 12:00, passes.
            result = String.Compare(start, end) <= 0;
            if (result)
            {
                // Only the message this method wrote is cleared. A per-field message, such as the
                // hour-range error from the EndHour setter, stays.
                if (_errors.ContainsKey("EndHour") && _errors["EndHour"] == message)
                {
                    _errors["EndHour"] = null;
                }
            }
            else
            {
                // The order message always goes under EndHour and replaces any message already
                // there.
                _errors["EndHour"] = message;
            }
            // Raised for EndHour even when another part changed, so the view rereads the order
            // error shown on that field.
            RaisePropertyChanged("EndHour");
            return result;
        }
        /// <summary>
        /// 予定時間情報の入力内容を検証します。
        /// </summary>
        /// <returns>入力差外容が適切な場合は true。それ以外は false。</returns>
        private Boolean ValidateSchedule()
        {
            // Validation is skipped, leaving the errors as they are, unless both schedule values
            // are whole numbers.
            Boolean result = false;
            if (!IsInteger(_DefReceiptSchduleMinuits) || !IsInteger(_defDeliverSchduleMinuits))
            {
                return result;
            }
            // Both values are padded to two digits for display. For example, receipt "5" and
            // delivery "30" become "05" and "30". The ordering check compares them as numbers.
            _DefReceiptSchduleMinuits = Int32.Parse(_DefReceiptSchduleMinuits).ToString("00");
            // The delivery value is padded the same way, for example "7" to "07".
            _defDeliverSchduleMinuits = Int32.Parse(_defDeliverSchduleMinuits).ToString("00");
            String message = "引取予定時間より配送予定時間の方が早いため、予定時間を登録できません。修正して下さい。";
            // Receipt equal to delivery is accepted. Only a delivery value smaller than the
            // receipt value is rejected.
            result = Int32.Parse(_DefReceiptSchduleMinuits) <= Int32.Parse(_defDeliverSchduleMinuits);
            // For example, receipt 30 and delivery 15 give false, and the message below is
            // recorded.
            if (result)
            {
                if (_errors.ContainsKey("DefDeliverSchduleMinuits") &&
                    _errors["DefDeliverSchduleMinuits"] == message)
                {
                    // Only this method's own message is removed. Any other text under the key is
                    // left in place.
                    _errors["DefDeliverSchduleMinuits"] = null;
                }
            }
            else
            {
                // Stored under DefDeliverSchduleMinuits whichever of the two values changed.
                _errors["DefDeliverSchduleMinuits"] = message;
            }
            // Lets the view reread both the padded delivery text and its error.
            RaisePropertyChanged("DefDeliverSchduleMinuits");
            return result;
        }

        /// <summary>
        /// ドライバーの並び順の情報を定義する構造体を表します。
        /// </summary>
        public struct DriverSortType
        {
            /// <summary>
            /// 名前を取得または設定します。
            /// </summary>
            public String Name
            {
                // Name is the display text and SortType is the value each entry stands for.
                // SetDriverComboBoxSortTypes creates the three entries.
                get;
                set;
            }
            /// <summary>
            /// 並び順を取得または設定します。
            /// </summary>
            public DriverComboBoxSortType SortType
            {
                get;
                set;
            }
        }
    }
}
