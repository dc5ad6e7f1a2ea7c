/*
 * Holds one customer record as a bindable object and loads, compares, copies and soft-deletes it
 * against the MySQL customer tables. Most setters skip unchanged values, strip CR and LF from
 * text, and raise PropertyChanged through Livet's NotificationObject; changing Id raises
 * CustomerChanged instead. Each static Create overload starts from a new default instance and
 * fills it from the first row of one query through the setters. Most then add the customer-type
 * flags, and the id-based load also adds phone and mail slots 2 and up from child tables.
 * Overloads without a MySqlFacade open and dispose their own connection, while those taking one
 * leave connection and transaction to the caller. CopyTo, Mirror, Swap and the copy constructor
 * each move a different set of fields, so a field added to the class has to be added to each of
 * them by hand.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;
using Livet;
using MySql.Data.MySqlClient;
using Belmeren.Mivetia.Common;
using Belmeren.dss.Map;
using Belmeren.dss.Forms2;
using Belmeren.Database;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Controls2;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// クラス名称  : 顧客
    /// クラス概要  : 顧客
    /// スレッド    : 使用しない。
    /// 下位        : なし
    /// </summary>
    public sealed class Customer : NotificationObject
    {
        /// <summary>
        /// コピー処理で呼び出すイベントです。
        /// </summary>
        public event EventHandler CopyEvent;

        /// <summary>
        /// イベントを呼び出します。
        /// </summary>
        /// <param name="e"></param>
        public void OnCopyData(EventArgs e)
        {
            // Raises CopyEvent with this instance as sender; with no subscribers the
            // null-conditional call does nothing. CopyTo calls this on the target instance after
            // every value has been assigned, so handlers see the finished copy rather than a
            // partly filled one.
            CopyEvent?.Invoke(this, e);
        }

        /// <summary> 顧客変更 イベント </summary>
        public event EventHandler<CustomerEventArgs> CustomerChanged;

        /// <summary>
        /// The Account* fields describe the billing customer that AccountId points to. The code and
        /// id loaders fill them from a self-join on m_kokyaku, and no setter here keeps them in
        /// step when AccountId changes.
        /// </summary>
        private string _AccountCode;
        private int _AccountId;
        private string _AccountName;
        private string _AccountPerson;
        private DateTime? _BeginDate;
        /// <summary>
        /// The text fields start as empty strings rather than null, so a fresh instance passes
        /// IsEmpty's checks and concatenates cleanly in GetFullAddress; the setters still accept
        /// null, so a field can later hold null.
        /// </summary>
        private string _Branch = "";
        private string _Code = "";
        private string _CompanyCode = "";
        /// <summary>
        /// _CustomerType and _OrderNo both start at Client, which is the pair SetOrderNo produces
        /// for Client, so a new instance is consistent without ever calling the CustomerType
        /// setter.
        /// </summary>
        private CustomerType _CustomerType = CustomerType.Client;
        private int _DefaultPatternId;
        private bool _Deleted;
        private DateTime? _EndDate;
        private bool _Fixed;
        private int _Id;
        private bool _IsChecked;
        /// <summary>
        /// The five type flags start false. SetCustomerType only ever turns them on and Clear sets
        /// all five true, so their value depends on which of those ran last on this instance.
        /// </summary>
        private bool _IsAccount;
        private bool _IsClient;
        private bool _IsCompletionReport;
        private bool _IsDeliver;
        private bool _IsReceipt;
        private bool _IsSeal;
        private bool _IsStopAt;
        private string _Kana = "";
        private string _Memo = "";
        private string _Name = "";
        private string _Note = "";
        private DeliveryOrderNo _OrderNo = DeliveryOrderNo.Client;
        private int _PackingCount;
        private int _PackingId;
        private string _Person = "";
        private string _Post = "";
        private PaymentWay _PaymentWay;
        private string _PaymentWayName;
        /// <summary>
        /// _parent is an untyped back-reference; this class only stores it, and Mirror is the only
        /// copy path that carries it across.
        /// </summary>
        private object _parent;
        /// <summary>
        /// _ScheduleTime holds a time of day as text. The slip loader gives it the constant
        /// "00:00", and the regular-route loader takes it from the route row, falling back to
        /// "00:00".
        /// </summary>
        private string _ScheduleTime;
        private string _sales = "";
        /// <summary>
        /// _stopAtType is only stored here and copied by Mirror; nothing in this class reads it.
        /// </summary>
        private int _stopAtType;
        private decimal _Weight;
        /// <summary>
        /// _HistorySearchBeginDate is selected through date() in SQL, so when loaded from the
        /// database it carries no time part.
        /// </summary>
        private DateTime? _HistorySearchBeginDate;
        /// <summary>
        /// _prefectureId and _prefectureName form a pair. The PrefectureId setter looks the name
        /// up, while the constructors, Clear and Mirror write both values directly.
        /// </summary>
        private int _prefectureId;
        private string _prefectureName = "";
        private string _Address = "";
        private string _SubAddress = "";
        private string _Zipcode = "";
        private string _Fax = "";
        private string _Telephone = "";
        /// <summary>
        /// _Telephone holds slot 1; _Telephone2 to _Telephone10 hold slots 2 to 10 and are filled
        /// either from kokyaku_tel_id rows or from positions 1 to 9 of Telephones.
        /// </summary>
        private string _Telephone2 = "";
        private string _Telephone3 = "";
        private string _Telephone4 = "";
        private string _Telephone5 = "";
        private string _Telephone6 = "";
        private string _Telephone7 = "";
        private string _Telephone8 = "";
        private string _Telephone9 = "";
        private string _Telephone10 = "";

        /// <summary>
        /// Customer クラス の新しいインスタンスを初期化します。
        /// </summary>
        public Customer()
        {
            // The shared SystemInfo supplies the default prefecture id and name when an instance
            // of it exists; otherwise the fixed fallback pair below is used.
            if (Belmeren.dss.Forms2.SystemInfo.HasInstance)
            {
                _prefectureId = Belmeren.dss.Forms2.SystemInfo.DefaultPrefectureId;
                _prefectureName = Belmeren.dss.Forms2.SystemInfo.DefaultPrefecture;
            }
            else
            {
                // The fallback id and name are set together as one pair, so a new instance never
                // has an id without a name.
                _prefectureId = 13;
                _prefectureName = "東京都";
            }
        }

        /// <summary>
        /// Customer クラス の新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="customer">コピーするインスタンス</param>
        public Customer(Customer customer)
        {
            // The copy constructor does not chain to the default one, so the prefecture comes only
            // from the source and SystemInfo is not consulted.
            if (customer == null)
            {
                throw new ArgumentNullException("customer", "パラメーターにヌルの参照が渡されました。");
            }

            // Values are read through the source's getters but written straight into fields, so no
            // PropertyChanged, CustomerChanged or CopyEvent is raised. A null source MailAddress
            // arrives as "" because that getter substitutes it.
            _Id = customer.Id;
            _AccountId = customer.AccountId;
            _Code = customer.Code;
            _CompanyCode = customer.CompanyCode;
            _Zipcode = customer.Zipcode;
            _prefectureId = customer.PrefectureId;
            _prefectureName = customer.PrefectureName;
            _Address = customer.Address;
            _SubAddress = customer.SubAddress;
            _Fax = customer.Fax;
            _Name = customer.Name;
            _Kana = customer.Kana;
            _Telephone = customer.Telephone;
            _Branch = customer.Branch;
            _Post = customer.Post;
            _Person = customer.Person;
            _Note = customer.Note;
            _MailAddress = customer.MailAddress;
            _Memo = customer.Memo;
            _DefaultPatternId = customer.DefaultPatternId;
            _PaymentWay = customer.PaymentWay;
            _PaymentWayName = customer.PaymentWayName;
            _sales = customer.Sales;
            _Fixed = customer.Fixed;
            _BeginDate = customer.BeginDate;
            _EndDate = customer.EndDate;
            _HistorySearchBeginDate = customer.HistorySearchBeginDate;
            // IsSeal alone goes through its setter; on a new instance that raises PropertyChanged
            // only when the source is true. Type flags, CustomerType, OrderNo, Deleted, Telephone2
            // to 10, mail slots 2 to 4, audit, packing and Account* fields keep their defaults.
            IsSeal = customer.IsSeal;
        }

        /// <summary>
        /// 見積書番号を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string AccountCode
        {
            get
            {
                return _AccountCode;
            }
            set
            {
                // Equals(object, object) on two strings compares by value and treats two nulls as
                // equal, so assigning the same text twice raises nothing.
                if (Equals(_AccountCode, value))
                    return;

                _AccountCode = value;
                // Livet's NotificationObject raises PropertyChanged under this name; the string
                // has to match the property name exactly or bindings on it will not refresh.
                RaisePropertyChanged("AccountCode");
            }
        }

        /// <summary>
        /// AccountId raises no PropertyChanged, so bound views don't refresh on change. The loaders
        /// set it from coalesce(account_id, id) or an equivalent case expression, so a customer
        /// with no billing target carries its own id here.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public int AccountId
        {
            get
            {
                return _AccountId;
            }
            set
            {
                if (_AccountId == value)
                    return;

                _AccountId = value;
            }
        }

        /// <summary>
        /// AccountName and AccountPerson come from the billing customer's kokyaku_mei and
        /// tantousha_mei in the code and id loaders; Clear does not reset them.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string AccountName
        {
            get
            {
                return _AccountName;
            }
            set
            {
                if (Equals(_AccountName, value))
                    return;

                _AccountName = value;
                RaisePropertyChanged("AccountName");
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public string AccountPerson
        {
            get
            {
                return _AccountPerson;
            }
            set
            {
                if (Equals(_AccountPerson, value))
                    return;

                _AccountPerson = value;
                RaisePropertyChanged("AccountPerson");
            }
        }

        /// <summary>
        /// BeginDate updates silently, like AccountId and Fixed. Nullable == treats two nulls as
        /// equal and a null against a value as different, so clearing a set date does count as a
        /// change.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public DateTime? BeginDate
        {
            get
            {
                return _BeginDate;
            }
            set
            {
                if (_BeginDate == value)
                    return;

                _BeginDate = value;
            }
        }

        /// <summary>
        /// 支店名を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Branch
        {
            get
            {
                return _Branch;
            }
            set
            {
                // The equality check runs before newlines are stripped. Setting "Main\n" when the
                // field holds "Main" passes the check, stores "Main" again and still raises
                // PropertyChanged.
                if (Equals(_Branch, value))
                    return;

                if (value == null)
                {
                    _Branch = value;
                }
                else
                {
                    // CR and LF are removed one by one, so "A\r\nB" becomes "AB" and a lone "\r"
                    // or "\n" also disappears; the SQL-side replace in the loaders only handles
                    // the CRLF pair.
                    _Branch = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Branch");
            }
        }

        /// <summary>
        /// 顧客コードを取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Code
        {
            get
            {
                return _Code;
            }
            set
            {
                if (Equals(_Code, value))
                    return;

                // Code is the key for the follow-up queries in SetCustomerType, SetTelephons and
                // SetMailaddresses, so it has to be set before any of them runs; every loader
                // assigns it from the row before calling them.
                _Code = value;
                RaisePropertyChanged("Code");
            }
        }

        /// <summary>
        /// 会社コードを取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string CompanyCode
        {
            get
            {
                return _CompanyCode;
            }
            set
            {
                if (Equals(_CompanyCode, value))
                    return;

                _CompanyCode = value;
                // 何かを通知する処理は必要ない為、RaisePropertyChanged("CompanyCode")はコードをはく。
            }
        }

        /// <summary>
        /// 顧客種別 を参照、参照します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public CustomerType CustomerType
        {
            get
            {
                return _CustomerType;
            }
            // Changing the type rewrites _OrderNo through SetOrderNo without raising
            // PropertyChanged for either property. Example: Client to StopAt sets OrderNo to
            // StopAt01. Setting the same type again returns early and leaves OrderNo as it is,
            // even if OrderNo was changed separately.
            set
            {
                if (_CustomerType == value)
                    return;

                _CustomerType = value;
                SetOrderNo(_CustomerType);
            }
        }

        /// <summary>
        /// DebuggerNonUserCode marks these accessors as non-user code, so with Just My Code enabled
        /// the debugger steps over them and breakpoints inside are not hit.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public int DefaultPatternId
        {
            get { return _DefaultPatternId; }
            set
            {
                if (_DefaultPatternId == value)
                    return;

                _DefaultPatternId = value;
                RaisePropertyChanged("DefaultPatternId");
            }
        }

        /// <summary>
        /// Deleted mirrors sakujo_flg from the loaders; Delete writes that flag in the database but
        /// does not change this property, and CopyTo and Swap leave it alone.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public bool Deleted
        {
            get
            {
                return _Deleted;
            }
            set
            {
                if (_Deleted == value)
                    return;

                _Deleted = value;
                RaisePropertyChanged("Deleted");
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public DateTime? EndDate
        {
            get
            {
                return _EndDate;
            }
            set
            {
                if (_EndDate == value)
                    return;

                _EndDate = value;
                RaisePropertyChanged("EndDate");
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public bool Fixed
        {
            get
            {
                return _Fixed;
            }
            set
            {
                // Fixed is loaded from kakutei_flg and, like AccountId, raises no PropertyChanged
                // when it changes.
                if (_Fixed == value)
                    return;

                _Fixed = value;
            }
        }

        /// <summary>
        /// 顧客ID を参照、参照します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public int Id
        {
            get
            {
                return _Id;
            }
            // A changed Id raises CustomerChanged with EditState.Edit rather than PropertyChanged.
            // Loaders set Id on a fresh instance with no handlers yet, while CopyTo, Mirror and
            // Swap set it on instances that may have handlers, which then run before the remaining
            // fields are copied.
            set
            {
                if (_Id == value)
                    return;

                _Id = value;
                CustomerChanged?.Invoke(this, new CustomerEventArgs(_Id, EditState.Edit));
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public bool IsChecked
        {
            get
            {
                return _IsChecked;
            }
            set
            {
                if (_IsChecked == value)
                    return;

                _IsChecked = value;
                RaisePropertyChanged("IsChecked");
            }
        }

        public bool IsEmpty
        {
            get
            {
                // True only when every listed field still holds its cleared value. The prefecture
                // name must equal SystemInfo's current default, so a customer whose prefecture
                // changed counts as non-empty with no other data. Telephone2 to 10, MailAddress2
                // to 4, type flags, payment, packing and audit fields are not checked.
                if (_Id == 0 &&
                    _AccountId == 0 &&
                    _prefectureName == Belmeren.dss.Forms2.SystemInfo.DefaultPrefecture &&
                    string.IsNullOrEmpty(_Code) &&
                    string.IsNullOrEmpty(_CompanyCode) &&
                    string.IsNullOrEmpty(_Zipcode) &&
                    string.IsNullOrEmpty(_Address) &&
                    string.IsNullOrEmpty(_SubAddress) &&
                    string.IsNullOrEmpty(_Fax) &&
                    string.IsNullOrEmpty(_Name) &&
                    string.IsNullOrEmpty(_Kana) &&
                    string.IsNullOrEmpty(_Telephone) &&
                    string.IsNullOrEmpty(_Branch) &&
                    string.IsNullOrEmpty(_Post) &&
                    string.IsNullOrEmpty(_Person) &&
                    string.IsNullOrEmpty(_Note) &&
                    string.IsNullOrEmpty(_MailAddress) &&
                    string.IsNullOrEmpty(_Memo) &&
                    string.IsNullOrEmpty(_sales) &&
                    !_BeginDate.HasValue &&
                    !_EndDate.HasValue)
                {
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// IsAccount, IsClient, IsDeliver, IsReceipt and IsStopAt are the five type flags; each
        /// raises PropertyChanged on change, and GetCusomerTypes returns them in a fixed order.
        /// </summary>
        public bool IsAccount
        {
            get
            {
                return _IsAccount;
            }
            set
            {
                if (_IsAccount.Equals(value))
                    return;

                _IsAccount = value;
                RaisePropertyChanged("IsAccount");
            }
        }

        public bool IsClient
        {
            get
            {
                return _IsClient;
            }
            set
            {
                if (_IsClient.Equals(value))
                    return;

                _IsClient = value;
                RaisePropertyChanged("IsClient");
            }
        }

        /// <summary>
        /// IsCompletionReport is loaded from shuuryou_houkoku_umu_flg only by the id-based Create,
        /// and Clear resets it to false.
        /// </summary>
        public bool IsCompletionReport
        {
            get
            {
                return this._IsCompletionReport;
            }
            set
            {
                if (this._IsCompletionReport.Equals(value))
                    return;

                this._IsCompletionReport = value;
                this.RaisePropertyChanged("IsCompletionReport");
            }
        }

        public bool IsDeliver
        {
            get
            {
                return _IsDeliver;
            }
            set
            {
                if (_IsDeliver.Equals(value))
                    return;

                _IsDeliver = value;
                RaisePropertyChanged("IsDeliver");
            }
        }

        public bool IsReceipt
        {
            get
            {
                return this._IsReceipt;
            }
            set
            {
                if (this._IsReceipt.Equals(value))
                    return;

                this._IsReceipt = value;
                this.RaisePropertyChanged("IsReceipt");
            }
        }

        /// <summary>
        /// IsSeal is carried by the copy constructor, CopyTo and Mirror. The code and id loaders
        /// read it from is_seal, and Clear resets it to false.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public bool IsSeal
        {
            get { return _IsSeal; }
            set
            {
                if (_IsSeal == value)
                    return;

                _IsSeal = value;
                RaisePropertyChanged("IsSeal");
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public bool IsStopAt
        {
            get
            {
                return _IsStopAt;
            }
            set
            {
                if (_IsStopAt.Equals(value))
                    return;

                _IsStopAt = value;
                RaisePropertyChanged("IsStopAt");
            }
        }

        /// <summary>
        /// 顧客名（フリガナ）を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Kana
        {
            get
            {
                return _Kana;
            }
            set
            {
                // Kana uses the same stripping as Branch and is one of the six text fields that
                // BusinessEqual and Compare check after trimming spaces.
                if (Equals(_Kana, value))
                    return;

                if (value == null)
                {
                    _Kana = value;
                }
                else
                {
                    _Kana = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Kana");
            }
        }

        /// <summary>
        /// メモを取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Memo
        {
            get
            {
                return _Memo;
            }
            set
            {
                if (Equals(_Memo, value))
                    return;

                _Memo = value;
                // 何かを通知する処理は必要ない為、RaisePropertyChanged("Memo")はコードをはく。
            }
        }

        /// <summary>
        /// 顧客名を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                // Name is stripped of CR and LF here, and the code and id loaders also strip CRLF
                // pairs in SQL, so line breaks are removed at both layers when loading.
                if (Equals(_Name, value))
                    return;

                if (value == null)
                {
                    _Name = value;
                }
                else
                {
                    _Name = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Name");
            }
        }

        /// <summary>
        /// 備考を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Note
        {
            get
            {
                return _Note;
            }
            set
            {
                // Note is stored without newline stripping, so multi-line text survives, unlike
                // Name or Address; Fax, Memo and the mail addresses behave the same way.
                if (Equals(_Note, value))
                    return;

                _Note = value;
                RaisePropertyChanged("Note");
            }
        }

        /// <summary>
        /// 用途を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public DeliveryOrderNo OrderNo
        {
            get { return _OrderNo; }
            // OrderNo is set directly by the slip loader and indirectly by the CustomerType
            // setter, and raises no PropertyChanged. The slip loader and SetPacking send its int
            // value as order_no in their queries.
            set
            {
                if (_OrderNo == value)
                    return;

                _OrderNo = value;
            }
        }

        /// <summary>
        /// パッキング数を取得、設定します。
        /// </summary>
        public int PackingCount
        {
            // PackingId, PackingCount and Weight are filled in this class only by SetPacking,
            // which the slip loader calls when SystemInfo.UsePackingAndWeight is on.
            get { return _PackingCount; }
            set
            {
                if (_PackingCount == value)
                    return;

                _PackingCount = value;
                RaisePropertyChanged("PackingCount");
            }
        }

        /// <summary>
        /// パッキングIDを取得、設定します。
        /// </summary>
        public int PackingId
        {
            get { return _PackingId; }
            set
            {
                if (_PackingId == value)
                    return;

                _PackingId = value;
                RaisePropertyChanged("PackingId");
            }
        }

        /// <summary>
        /// 担当者名を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Person
        {
            get
            {
                return _Person;
            }
            // Person holds the master contact in the code and id loaders, the contact stored on
            // the slip in the slip loader, and the route row's contact in CreateOfRegular.
            set
            {
                if (Equals(_Person, value))
                    return;

                if (value == null)
                {
                    _Person = value;
                }
                else
                {
                    _Person = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Person");
            }
        }

        /// <summary>
        /// 部門名を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Post
        {
            get
            {
                return _Post;
            }
            set
            {
                if (Equals(_Post, value))
                    return;

                if (value == null)
                {
                    _Post = value;
                }
                else
                {
                    _Post = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Post");
            }
        }

        /// <summary> 支払方法種別 を取得、設定します。 </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public PaymentWay PaymentWay
        {
            get
            {
                return _PaymentWay;
            }
            set
            {
                // Equals boxes both enum values and compares them by value. The loaders build the
                // value as (PaymentWay)(byte) of an int, and pay_way defaults to 1 when the column
                // is NULL.
                if (Equals(_PaymentWay, value))
                    return;

                _PaymentWay = value;
                RaisePropertyChanged("PaymentWay");
            }
        }


        /// <summary> 支払方法 を参照、参照します。 </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string PaymentWayName
        {
            // PaymentWayName is the label from the item join for the customer's
            // shiharai_houhou_id; when that left join finds no row, the loaders supply a fixed
            // default label instead.
            get { return _PaymentWayName; }
            set
            {
                if (Equals(_PaymentWayName, value))
                    return;

                _PaymentWayName = value;
                RaisePropertyChanged("PaymentWayName");
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public object Parent
        {
            get { return _parent; }
            // Parent has no change check and raises no event; any object can be stored and is
            // returned as is.
            set { _parent = value; }
        }

        public string ScheduleTime
        {
            get { return _ScheduleTime; }
            set
            {
                if (_ScheduleTime == value)
                    return;

                _ScheduleTime = value;
                RaisePropertyChanged("ScheduleTime");
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public string Sales
        {
            get
            {
                return _sales;
            }
            // Sales strips CR and LF like the other text setters but never raises PropertyChanged;
            // a null value is stored and the method returns at once.
            set
            {
                if (Equals(_sales, value))
                    return;

                if (value == null)
                {
                    _sales = value;
                    return;
                }
                _sales = value.Replace("\n", "").Replace("\r", "");
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public int StopAtType
        {
            get
            {
                return _stopAtType;
            }
            set
            {
                if (_stopAtType == value)
                {
                    return;
                }

                _stopAtType = value;
            }
        }

        public decimal Weight
        {
            get { return _Weight; }
            set
            {
                // decimal == compares numeric value and ignores scale, so assigning 1.00m after
                // 1.0m counts as no change and raises nothing.
                if (_Weight == value)
                    return;

                _Weight = value;
                RaisePropertyChanged("Weight");
            }
        }

        /// <summary>
        /// 住所を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Address
        {
            get
            {
                return _Address;
            }
            set
            {
                // Address holds the part after the prefecture (juusho2 in the loaders); the
                // prefecture name itself lives in PrefectureName and is joined on only in
                // GetFullAddress.
                if (Equals(_Address, value))
                    return;

                if (value == null)
                {
                    _Address = value;
                }
                else
                {
                    _Address = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Address");
            }
        }

        /// <summary>
        /// フルパスコードを取得、設定します。
        /// </summary>
        public string FullAddress
        {
            get
            {
                // Recomputed on every read and never announced itself, so a binding on FullAddress
                // does not refresh when Address, SubAddress or PrefectureName change.
                return GetFullAddress();
            }
        }

        /// <summary>
        /// HistorySearchBeginDate is loaded by the id and slip loaders and carried by the copy
        /// constructor, CopyTo and Mirror.
        /// </summary>
        public DateTime? HistorySearchBeginDate
        {
            get
            {
                return _HistorySearchBeginDate;
            }
            set
            {
                if (_HistorySearchBeginDate == value)
                    return;

                _HistorySearchBeginDate = value;
                RaisePropertyChanged("HistorySearchBeginDate");
            }
        }


        /// <summary>
        /// 都道府県を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public int PrefectureId
        {
            get
            {
                return _prefectureId;
            }
            set
            {
                if (_prefectureId == value)
                    return;

                _prefectureId = value;
                // PrefectureId is announced before PrefectureName is updated, so a handler
                // listening to PrefectureId still reads the old name at that moment.
                RaisePropertyChanged("PrefectureId");

                // In the designer a fixed name is used so no SystemInfo lookup runs; at run time
                // the name is looked up from the new id.
                if (DesignerInfo.IsDesignMode())
                {
                    PrefectureName = "東京都";
                }
                else
                {
                    // The lookup goes through the PrefectureName setter, which raises its own
                    // PropertyChanged only when the name actually differs from the current one.
                    PrefectureName = Belmeren.dss.Forms2.SystemInfo.GetPrefectureName(value);
                }
            }
        }

        /// <summary>
        /// 都道府県名を参照、参照します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string PrefectureName
        {
            get { return _prefectureName; }
            set
            {
                // Setting PrefectureName directly does not touch PrefectureId, so the two can
                // disagree; Mirror depends on this by writing the name after the id.
                if (Equals(_prefectureName, value))
                    return;

                _prefectureName = value;
                RaisePropertyChanged("PrefectureName");
            }
        }

        /// <summary>
        /// 住所2を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string SubAddress
        {
            get
            {
                return _SubAddress;
            }
            set
            {
                if (Equals(_SubAddress, value))
                    return;

                if (value == null)
                {
                    _SubAddress = value;
                }
                else
                {
                    _SubAddress = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("SubAddress");
            }
        }

        /// <summary>
        /// 郵便番号を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Zipcode
        {
            get
            {
                return _Zipcode;
            }
            set
            {
                if (Equals(_Zipcode, value))
                    return;

                if (value == null)
                {
                    _Zipcode = value;
                }
                else
                {
                    _Zipcode = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Zipcode");
            }
        }


        /// <summary>
        /// FAX番号を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Fax
        {
            get
            {
                return _Fax;
            }
            set
            {
                // Fax, unlike Telephone, keeps any line breaks it is given.
                if (Equals(_Fax, value))
                    return;

                _Fax = value;
                RaisePropertyChanged("Fax");
            }
        }

        /// <summary>
        /// 電話番号を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone
        {
            get
            {
                return _Telephone;
            }
            set
            {
                // Telephone is slot 1: the loaders fill it from the kokyaku_tel_id = 1 join, and
                // the Telephones setter never writes it.
                if (Equals(_Telephone, value))
                    return;

                if (value == null)
                {
                    _Telephone = value;
                }
                else
                {
                    _Telephone = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone");
            }
        }

        /// <summary>
        /// 電話番号2を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone2
        {
            get
            {
                return _Telephone2;
            }
            set
            {
                // Telephone2 to Telephone10 are filled by SetTelephons, either from rows with
                // kokyaku_tel_id 2 to 10 or from positions 1 to 9 of the Telephones sequence.
                if (Equals(_Telephone2, value))
                    return;

                if (value == null)
                {
                    _Telephone2 = value;
                }
                else
                {
                    _Telephone2 = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone2");
            }
        }
        /// <summary>
        /// 電話番号3を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone3
        {
            get
            {
                return _Telephone3;
            }
            set
            {
                if (Equals(_Telephone3, value))
                    return;

                if (value == null)
                {
                    _Telephone3 = value;
                }
                else
                {
                    _Telephone3 = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone3");
            }
        }
        /// <summary>
        /// 電話番号4を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone4
        {
            get
            {
                return _Telephone4;
            }
            set
            {
                if (Equals(_Telephone4, value))
                    return;

                if (value == null)
                {
                    _Telephone4 = value;
                }
                else
                {
                    _Telephone4 = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone4");
            }
        }
        /// <summary>
        /// 電話番号5を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone5
        {
            get
            {
                return _Telephone5;
            }
            set
            {
                if (Equals(_Telephone5, value))
                    return;

                if (value == null)
                {
                    _Telephone5 = value;
                }
                else
                {
                    _Telephone5 = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone5");
            }
        }
        /// <summary>
        /// 電話番号6を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone6
        {
            get
            {
                return _Telephone6;
            }
            set
            {
                if (Equals(_Telephone6, value))
                    return;

                if (value == null)
                {
                    _Telephone6 = value;
                }
                else
                {
                    _Telephone6 = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone6");
            }
        }
        /// <summary>
        /// 電話番号7を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone7
        {
            get
            {
                return _Telephone7;
            }
            set
            {
                if (Equals(_Telephone7, value))
                    return;

                if (value == null)
                {
                    _Telephone7 = value;
                }
                else
                {
                    _Telephone7 = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone7");
            }
        }
        /// <summary>
        /// 電話番号8を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone8
        {
            get
            {
                return _Telephone8;
            }
            set
            {
                if (Equals(_Telephone8, value))
                    return;

                if (value == null)
                {
                    _Telephone8 = value;
                }
                else
                {
                    _Telephone8 = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone8");
            }
        }
        /// <summary>
        /// 電話番号9を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone9
        {
            get
            {
                return _Telephone9;
            }
            set
            {
                if (Equals(_Telephone9, value))
                    return;

                if (value == null)
                {
                    _Telephone9 = value;
                }
                else
                {
                    _Telephone9 = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone9");
            }
        }
        /// <summary>
        /// 電話番号10を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string Telephone10
        {
            get
            {
                return _Telephone10;
            }
            set
            {
                if (Equals(_Telephone10, value))
                    return;

                if (value == null)
                {
                    _Telephone10 = value;
                }
                else
                {
                    _Telephone10 = value.Replace("\n", "").Replace("\r", "");
                }
                RaisePropertyChanged("Telephone10");
            }
        }

        /// <summary>
        /// _Telephones starts as the shared empty array, so reading Telephones on a new instance
        /// never gives null.
        /// </summary>
        private IEnumerable<string> _Telephones = Array.Empty<string>();
        /// <summary>
        /// 複数の電話番号を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public IEnumerable<string> Telephones
        {
            get { return _Telephones; }
            set
            {
                // Equals compares references for arrays and lists, so a new sequence with the same
                // contents still counts as a change, while assigning the same instance again
                // returns early.
                if (Equals(_Telephones, value))
                    return;

                _Telephones = value;
                RaisePropertyChanged("Telephones");
                // After storing the sequence, SetTelephons copies positions 1 to 9 into Telephone2
                // to Telephone10; position 0 is skipped, so Telephone is untouched. Example: {"x",
                // "y"} sets Telephone2 to "y" and Telephone3 to 10 to the "" fallback.
                SetTelephons(_Telephones);
            }
        }

        /// <summary>
        /// e-mailを取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string MailAddress
        {
            // The getter turns a null field into "", so copies read through the property, as in
            // Mirror and the copy constructor, never carry null, while CopyTo reads the field and
            // can.
            get { return _MailAddress ?? ""; }
            set
            {
                if (Equals(_MailAddress, value))
                    return;

                _MailAddress = value;
                RaisePropertyChanged("MailAddress");
            }
        }

        /// <summary>
        /// e-mail2を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string MailAddress2
        {
            // MailAddress2 to MailAddress4 are filled by SetMailaddresses from order_no 2 to 4 or
            // from positions 1 to 3 of MailAddresses; slot 1 is MailAddress.
            get { return _MailAddress2 ?? ""; }
            set
            {
                if (Equals(_MailAddress2, value))
                    return;

                _MailAddress2 = value;
                RaisePropertyChanged("MailAddress2");
            }
        }
        /// <summary>
        /// e-mail3を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string MailAddress3
        {
            get { return _MailAddress3 ?? ""; }
            set
            {
                if (Equals(_MailAddress3, value))
                    return;

                _MailAddress3 = value;
                RaisePropertyChanged("MailAddress3");
            }
        }
        /// <summary>
        /// e-mail4を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public string MailAddress4
        {
            get { return _MailAddress4 ?? ""; }
            set
            {
                if (Equals(_MailAddress4, value))
                    return;

                _MailAddress4 = value;
                RaisePropertyChanged("MailAddress4");
            }
        }

        private IEnumerable<string> _MailAddresses = Array.Empty<string>();
        /// <summary>
        /// 複数のe-mail4を取得、設定します。
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public IEnumerable<string> MailAddresses
        {
            get { return _MailAddresses; }
            set
            {
                // Same pattern as Telephones: the reference is compared, then positions 1 to 3 go
                // to MailAddress2 to MailAddress4 and position 0 is ignored; null or an empty
                // sequence leaves those slots as they were.
                if (Equals(_MailAddresses, value))
                    return;

                _MailAddresses = value;
                RaisePropertyChanged("MailAddresses");
                SetMailaddresses(_MailAddresses);
            }
        }

        /// <summary>
        /// These fields have no initializer and start as null; the getters hide that by returning
        /// "".
        /// </summary>
        private string _MailAddress;
        private string _MailAddress2;
        private string _MailAddress3;
        private string _MailAddress4;


        /// <summary>
        /// RegistDate, RegisterName, UpdateDate and UpdaterName are audit values. The id-based
        /// loader fills each name only when its date is not NULL, and the code loader sets the
        /// dates without names.
        /// </summary>
        public DateTime? RegistDate
        {
            get
            {
                return _RegistDate;
            }
            set
            {
                if (_RegistDate == value)
                    return;

                _RegistDate = value;
                RaisePropertyChanged("RegistDate");
            }
        }
        private DateTime? _RegistDate;


        public string RegisterName
        {
            get { return _RegisterName; }
            set
            {
                if (_RegisterName == value)
                    return;

                _RegisterName = value;
                RaisePropertyChanged("RegisterName");
            }
        }
        private string _RegisterName;


        /// <summary>
        /// Delete sets update_date in the database to now(), but this property keeps the value from
        /// the last load.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        public DateTime? UpdateDate
        {
            get
            {
                return _UpdateDate;
            }
            set
            {
                if (_UpdateDate == value)
                    return;

                _UpdateDate = value;
                RaisePropertyChanged("UpdateDate");
            }
        }
        private DateTime? _UpdateDate;


        public string UpdaterName
        {
            get { return _UpdaterName; }
            set
            {
                if (_UpdaterName == value)
                    return;

                _UpdaterName = value;
                RaisePropertyChanged("UpdaterName");
            }
        }
        private string _UpdaterName;


        /// <summary>
        /// 顧客と引数に渡された顧客の住所及び店舗が等しいかを判断します。
        /// </summary>
        /// <param name="customer">比較対称となる顧客</param>
        /// <returns>true:等しい false:等しくない</returns>
        public bool BusinessEqual(Customer customer)
        {
            // Compares the prefecture id plus six text fields after TrimAllSpace on both sides;
            // code, id, phones, mail and note are ignored, so two records with the same place and
            // naming compare equal. The argument is dereferenced without a check and must not be
            // null.
            return _prefectureId == customer._prefectureId &&
                Equals(_Address.TrimAllSpace(), customer._Address.TrimAllSpace()) &&
                Equals(_SubAddress.TrimAllSpace(), customer._SubAddress.TrimAllSpace()) &&
                Equals(_Kana.TrimAllSpace(), customer._Kana.TrimAllSpace()) &&
                Equals(_Name.TrimAllSpace(), customer._Name.TrimAllSpace()) &&
                Equals(_Branch.TrimAllSpace(), customer._Branch.TrimAllSpace()) &&
                Equals(_Post.TrimAllSpace(), customer._Post.TrimAllSpace());
        }

        /// <summary>
        /// DB上に同じ名称のものが無いかチェックします。
        /// </summary>
        /// <returns></returns>
        public static bool CheckDuplex(int id, string code)
        {
            // Returns true when no other row uses the code, so true means the code is free. The
            // kokyaku_code != '' term makes an empty code always count zero and therefore always
            // return true.
            bool ret = false;

            StringBuilder sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select   ");
            sql.AppendLine("    count(id) ");
            sql.AppendLine("from ");
            sql.AppendLine("    m_kokyaku ");
            sql.AppendLine("where    ");
            sql.AppendLine("   kokyaku_code = @kokyaku_code and kokyaku_code != '' ");
            // With a non-zero id the record's own row is excluded. Example: id 5, code "A01",
            // another row id 7 holding "A01" gives count 1 and false; if only id 5 holds it, count
            // 0 and true.
            if (id != 0)
            {
                sql.AppendLine("   and id != @kokyaku_id ");
            }
            // Code and id are sent as parameters; the id parameter is added under the same id != 0
            // test as its clause above, which keeps the two in step.
            using (var comm = new MySqlCommand(sql.ToString()))
            {
                comm.Parameters.AddWithValue("@kokyaku_code", code);
                if (id != 0)
                {
                    comm.Parameters.AddWithValue("@kokyaku_id", id);
                }

                using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    // Convert.ToInt32 converts the count(id) scalar, whatever numeric type the
                    // provider returns for it, before it is compared with 0.
                    if (Convert.ToInt32(db.ExecuteScalar(comm)) == 0)
                    {
                        ret = true;
                    }
                }
            }

            return ret;
        }

        /// <summary>
        /// 選択中状態を解除します。
        /// </summary>
        public void Clear(bool isCustomerChanged = true)
        {
            // Fields are written directly, so none of these assignments raises PropertyChanged; a
            // bound view needs another way to refresh. Fields not assigned here, such as
            // CustomerType, OrderNo, PaymentWay, Deleted, IsChecked, the Account* names and audit
            // dates, keep their values.
            _Id = 0;
            _AccountId = 0;
            _Code = "";
            _CompanyCode = "";
            _Zipcode = "";
            _prefectureId = Belmeren.dss.Forms2.SystemInfo.DefaultPrefectureId;
            _prefectureName = Belmeren.dss.Forms2.SystemInfo.DefaultPrefecture;
            _Address = "";
            _SubAddress = "";
            _Fax = "";
            _Name = "";
            _Kana = "";
            _Telephone = "";
            _Telephone2 = "";
            _Telephone3 = "";
            _Telephone4 = "";
            _Telephone5 = "";
            _Telephone6 = "";
            _Telephone7 = "";
            _Telephone8 = "";
            _Telephone9 = "";
            _Telephone10 = "";
            // Telephones and MailAddresses go back to the shared empty array, matching the field
            // initializers.
            _Telephones = Array.Empty<string>();
            _Branch = "";
            _Post = "";
            _Person = "";
            _Note = "";
            _MailAddress = "";
            _MailAddress2 = "";
            _MailAddress3 = "";
            _MailAddress4 = "";
            _MailAddresses = Array.Empty<string>();
            _Memo = "";
            _IsCompletionReport = false;
            _DefaultPatternId = 0;
            _sales = "";
            _Fixed = false;
            _BeginDate = null;
            _EndDate = null;
            _HistorySearchBeginDate = null;
            _PackingId = 0;
            _PackingCount = 0;
            _Weight = 0;

            // The type flags go through their setters and are all set true, not false, so a
            // cleared customer reports every type in GetCusomerTypes; IsSeal returns to false.
            // These six setters raise PropertyChanged where the value changes.
            IsAccount = true;
            IsClient = true;
            IsDeliver = true;
            IsReceipt = true;
            IsStopAt = true;
            IsSeal = false;


            // With isCustomerChanged false the method ends here and no CustomerChanged is raised.
            if (isCustomerChanged == false)
            {
                return;
            }

            // The event carries id 0 with EditState.Edit whatever the previous id was. Listeners
            // take id 0 to mean no customer is selected.
            CustomerChanged?.Invoke(this, new CustomerEventArgs(0, EditState.Edit));
        }

        /// <summary>
        /// 現在のインスタンスを複製します。
        /// </summary>
        /// <returns></returns>
        public Customer Clone()
        {
            // MemberwiseClone makes a shallow copy: every field, including the Telephones and
            // MailAddresses sequences, Parent and the event delegate fields, is shared, so the
            // clone raises its events to the original's handlers.
            return (Customer)this.MemberwiseClone();
        }

        /// <summary>
        /// 顧客と引数に渡された顧客を比較し等しいかを判断します。
        /// </summary>
        /// <param name="customer">比較対称となる顧客</param>
        /// <returns>true:等しい false:等しくない</returns>
        public bool Compare(Customer customer)
        {
            return _prefectureId == customer._prefectureId &&
                _Address.TrimAllSpace() == customer._Address.TrimAllSpace() &&
                _SubAddress.TrimAllSpace() == customer._SubAddress.TrimAllSpace() &&
                _Kana.TrimAllSpace() == customer._Kana.TrimAllSpace() &&
                _Name.TrimAllSpace() == customer._Name.TrimAllSpace() &&
                _Branch.TrimAllSpace() == customer._Branch.TrimAllSpace() &&
                _Post.TrimAllSpace() == customer._Post.TrimAllSpace();
        }

        /// <summary>
        /// 現在の顧客情報を引数に渡された顧客へコピーを行います。
        /// </summary>
        /// <param name="customer"></param>
        public void CopyTo(Customer customer)
        {
            if (customer == null)
            {
                throw new ArgumentNullException("customer", "パラメーターにヌルの参照が渡されました。");
            }

            // Assignment goes through the target's setters, so each changed property raises its
            // own notification and newline stripping runs again; the Id assignment raises
            // CustomerChanged on the target before the remaining values are copied.
            customer.Id = this._Id;
            customer.AccountId = this._AccountId;
            customer.Code = this._Code;
            customer.CompanyCode = this._CompanyCode;
            customer.Zipcode = this._Zipcode;
            // Only PrefectureId is assigned, and the target's setter looks the name up again, so a
            // source whose PrefectureName was set by hand passes on the looked-up name instead.
            customer.PrefectureId = this._prefectureId;
            customer.Address = this._Address;
            customer.SubAddress = this._SubAddress;
            customer.Fax = this._Fax;
            customer.Name = this._Name;
            customer.Kana = this._Kana;
            customer.Telephone = this._Telephone;
            customer.Branch = this._Branch;
            customer.Post = this._Post;
            customer.Person = this._Person;
            customer.Note = this._Note;
            // The raw field is passed, so a null MailAddress is stored as null on the target,
            // though the target's getter still reads back "".
            customer.MailAddress = this._MailAddress;
            customer.Memo = _Memo;
            customer.DefaultPatternId = _DefaultPatternId;
            customer.PaymentWay = _PaymentWay;
            customer.PaymentWayName = _PaymentWayName;
            customer.Sales = _sales;
            customer.Fixed = _Fixed;
            customer.BeginDate = _BeginDate;
            customer.EndDate = _EndDate;
            customer.HistorySearchBeginDate = _HistorySearchBeginDate;
            // Not copied: CustomerType, OrderNo, Deleted, type flags other than IsSeal, Telephone2
            // to 10, mail slots 2 to 4, packing, audit and Account* fields.
            customer.IsSeal = this.IsSeal;
            // CopyEvent is raised on the target, not on this instance, once all values are in
            // place.
            customer.OnCopyData(EventArgs.Empty);
        }

        /// <summary>
        /// 引数に渡したインスタンスに各プロパティの値をコピーします。
        /// </summary>
        /// <param name="customer"></param>
        public void Mirror(ref Customer customer)
        {
            if (customer == null)
            {
                throw new ArgumentNullException("customer", "パラメーターにヌルの参照が渡されました。");
            }

            // Unlike CopyTo, nearly every public property is copied, each through the target's
            // setter, so each change raises its own notification on the target.
            customer.AccountId = this.AccountId;
            customer.AccountName = this.AccountName;
            customer.AccountPerson = this.AccountPerson;
            customer.Address = this.Address;
            customer.BeginDate = this.BeginDate;
            customer.Branch = this.Branch;
            customer.Code = this.Code;
            customer.CompanyCode = this.CompanyCode;
            // CustomerType comes before OrderNo: its setter may call SetOrderNo and rewrite the
            // target's order number, and the later OrderNo assignment then restores the source's
            // exact value, such as StopAt03, which SetOrderNo would have made StopAt01.
            customer.CustomerType = this.CustomerType;
            customer.DefaultPatternId = this.DefaultPatternId;
            customer.Deleted = this.Deleted;
            customer.EndDate = this.EndDate;
            customer.Fax = this.Fax;
            customer.Fixed = this.Fixed;
            customer.HistorySearchBeginDate = this.HistorySearchBeginDate;
            // Setting Id raises CustomerChanged on the target while the properties after this line
            // still hold the target's old values.
            customer.Id = this.Id;
            customer.IsAccount = this.IsAccount;
            customer.IsChecked = this.IsChecked;
            customer.IsClient = this.IsClient;
            customer.IsCompletionReport = this.IsCompletionReport;
            customer.IsDeliver = this.IsDeliver;
            customer.IsReceipt = this.IsReceipt;
            customer.IsSeal = this.IsSeal;
            customer.IsStopAt = this.IsStopAt;
            customer.Kana = this.Kana;
            customer.MailAddress = this.MailAddress;
            // MailAddresses and Telephones are assigned as references; their setters spread
            // positions 1 onward into the numbered slots, and MailAddress2 to 4 and Telephone2 to
            // 10 are not copied by any other line here.
            customer.MailAddresses = this.MailAddresses;
            customer.Memo = this.Memo;
            customer.Name = this.Name;
            customer.Note = this.Note;
            customer.OrderNo = this.OrderNo;
            customer.PackingCount = this.PackingCount;
            customer.PackingId = this.PackingId;
            customer.Parent = this.Parent;
            customer.PaymentWay = this.PaymentWay;
            customer.PaymentWayName = this.PaymentWayName;
            customer.Person = this.Person;
            customer.Post = this.Post;
            // PrefectureName is assigned after PrefectureId, replacing the name the PrefectureId
            // setter looked up, so the target ends with the source's exact pair.
            customer.PrefectureId = this.PrefectureId;
            customer.PrefectureName = this.PrefectureName;
            customer.RegistDate = this.RegistDate;
            customer.RegisterName = this.RegisterName;
            customer.Sales = this.Sales;
            customer.ScheduleTime = this.ScheduleTime;
            customer.StopAtType = this.StopAtType;
            customer.SubAddress = this.SubAddress;
            customer.Telephone = this.Telephone;
            customer.Telephones = this.Telephones;
            customer.UpdateDate = this.UpdateDate;
            customer.UpdaterName = this.UpdaterName;
            customer.Weight = this.Weight;
            customer.Zipcode = this.Zipcode;
        }

        /// <summary>
        /// Customerを生成します。
        /// </summary>
        /// <param name="code">顧客コード</param>
        /// <returns></returns>
        public static Customer Create(string code)
        {
            // A null or empty code returns a default instance without opening a connection;
            // otherwise a connection is opened only for this lookup and disposed before returning.
            Customer customer = new Customer();
            if (string.IsNullOrEmpty(code))
            {
                return customer;
            }

            using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                customer = Create(code, db);
            }

            return customer;
        }

        /// <summary>
        /// Customerを生成します。
        /// </summary>
        /// <param name="code">顧客コード</param>
        /// <param name="db">DB接続</param>
        /// <returns></returns>
        public static Customer Create(string code, MySqlFacade db)
        {
            // Uses the caller's connection and does not dispose it. A null or empty code returns a
            // default instance without any query.
            Customer customer = new Customer();
            if (string.IsNullOrEmpty(code))
            {
                return customer;
            }
            StringBuilder sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    k.id, ");
            // coalesce turns NULL columns into '' or 0 so the ToString and ToInt32 reads below
            // don't meet DBNull; regist_date and update_date have no default and are checked for
            // DBNull below.
            sql.AppendLine("    coalesce( k.kokyaku_code, '' ) as kokyaku_code, ");
            sql.AppendLine("    coalesce( k.kaisha_code, '' ) as kaisha_code, ");
            // account_id falls back to the customer's own id when it has no billing account, which
            // is what AccountId then holds.
            sql.AppendLine("    coalesce( k.account_id, k.id ) as account_id, ");
            // The C# "\\r\\n" becomes the escape \r\n inside the SQL literal, so the database
            // removes CRLF pairs from these columns; the setters then drop any remaining lone CR
            // or LF.
            sql.AppendLine("    replace( coalesce( k.kokyaku_mei, '' ), '\\r\\n', '') as kokyaku_mei, ");
            sql.AppendLine("    replace( coalesce( k.kokyaku_mei_kana, '' ), '\\r\\n', '') as kokyaku_mei_kana, ");
            sql.AppendLine("    coalesce( k.yuubin_bangou, '' ) as yuubin_bangou, ");
            // The prefecture id and name come from item rows with id 24 joined on juusho1_id.
            // Because that join is inner, a customer whose juusho1_id has no such item row is not
            // returned at all.
            sql.AppendLine("    coalesce( i.sub_id, 12 ) as ken_id, ");
            sql.AppendLine("    coalesce( i.value, '' ) as juusho1, ");
            sql.AppendLine("    replace( coalesce( k.juusho2, '' ), '\\r\\n', '') as juusho2, ");
            sql.AppendLine("    replace( coalesce( k.juusho3, '' ), '\\r\\n', '') as juusho3, ");
            sql.AppendLine("    replace( coalesce( k.shiten_mei, '' ), '\\r\\n', '') as shiten_mei, ");
            sql.AppendLine("    replace( coalesce( k.busho_mei, '' ), '\\r\\n', '') as busho_mei, ");
            sql.AppendLine("    coalesce( k.tantousha_mei, '' ) as tantousha_mei, ");
            sql.AppendLine("    coalesce( tel.tel, '' ) as tel, ");
            sql.AppendLine("    coalesce( k.fax, '' ) as fax, ");
            sql.AppendLine("    coalesce( mail.mail_address, '' ) as mail_address, ");
            sql.AppendLine("    coalesce( k.bikou, '' ) as bikou, ");
            sql.AppendLine("    coalesce( k.memo, '' ) as memo, ");
            sql.AppendLine("    k.regist_date, ");
            sql.AppendLine("    k.update_date, ");
            sql.AppendLine("    coalesce( k.kakutei_flg, 0 ) as kakutei_flg, ");
            sql.AppendLine("    coalesce( k.sakujo_flg, 0 ) as sakujo_flg, ");
            sql.AppendLine("    coalesce( k.default_pattern_id, 0 ) as default_pattern_id, ");
            sql.AppendLine("    coalesce( k.shiharai_houhou_id, 1 ) as pay_way, ");
            // The payment label falls back to a fixed string when no item row with id 17 matches
            // shiharai_houhou_id, and pay_way itself defaults to 1 when the column is NULL.
            sql.AppendLine("    coalesce( pay.value, '現金' ) as pay_type, ");
            sql.AppendLine("    coalesce( mka.kokyaku_code, '' ) as account_code, ");
            sql.AppendLine("    coalesce( mka.kokyaku_mei, '' ) as account_mei, ");
            sql.AppendLine("    coalesce( mka.tantousha_mei, '' ) as account_person, ");
            sql.AppendLine("    '00:00' as yotei_time, ");
            sql.AppendLine("    k.is_seal ");
            sql.AppendLine("from ");
            sql.AppendLine("    m_kokyaku k ");
            sql.AppendLine("    inner join item i ");
            // The code filter sits in the inner join's ON clause instead of a WHERE; for an inner
            // join this filters rows the same way.
            sql.AppendLine("        on k.kokyaku_code = @kokyaku_code ");
            sql.AppendLine("        and i.id = 24 ");
            sql.AppendLine("        and k.juusho1_id = i.sub_id ");
            sql.AppendLine("    left join item pay ");
            sql.AppendLine("        on  k.shiharai_houhou_id = pay.sub_id ");
            sql.AppendLine("        and pay.id = 17 ");
            // Only phone slot 1 and mail order 1 are joined, filling Telephone and MailAddress;
            // this overload loads no other slots.
            sql.AppendLine("    left join m_kokyaku_tel tel  ");
            sql.AppendLine("        on  k.kokyaku_code = tel.kokyaku_code ");
            sql.AppendLine("        and tel.kokyaku_tel_id = 1 ");
            sql.AppendLine("    left join m_kokyaku_mail mail  ");
            sql.AppendLine("        on  k.kokyaku_code = mail.kokyaku_code ");
            sql.AppendLine("        and mail.order_no = 1 ");
            // The self-join on account_id supplies the billing customer's code, name and person
            // for the Account* properties; as a left join, a missing billing row gives empty
            // strings.
            sql.AppendLine("    left join m_kokyaku mka ");
            sql.AppendLine("        on  mka.id = k.account_id ");
            using (MySqlCommand comm = new MySqlCommand(sql.ToString()))
            {
                comm.Parameters.AddWithValue("@kokyaku_code", code);

                // Only the first row is read; with no row the instance keeps its defaults, Id 0
                // included.
                using (DataTable dt = db.GetDataTable(comm))
                {
                    if (dt.Rows.Count > 0)
                    {
                        DataRow dr = dt.Rows[0];
                        customer.Id = dr.ToInt32("id");
                        customer.AccountId = dr.ToInt32("account_id");
                        customer.CompanyCode = dr["kaisha_code"].ToString();
                        customer.Code = dr["kokyaku_code"].ToString();
                        customer.Name = dr["kokyaku_mei"].ToString();
                        customer.Kana = dr["kokyaku_mei_kana"].ToString();
                        customer.Zipcode = dr["yuubin_bangou"].ToString();
                        // PrefectureName is filled by the PrefectureId setter's lookup, not from
                        // the query.
                        customer.PrefectureId = dr.ToInt32("ken_id");
                        customer.Address = dr["juusho2"].ToString();
                        customer.SubAddress = dr["juusho3"].ToString();
                        customer.Branch = dr["shiten_mei"].ToString();
                        customer.Post = dr["busho_mei"].ToString();
                        customer.Person = dr["tantousha_mei"].ToString();
                        customer.Telephone = dr["tel"].ToString();
                        customer.Fax = dr["fax"].ToString();
                        customer.MailAddress = dr["mail_address"].ToString();
                        customer.Note = dr["bikou"].ToString();
                        customer.Memo = dr["memo"].ToString();
                        customer.DefaultPatternId = ConverterModule.ToInt32(dr["default_pattern_id"]);
                        // pay_way is read as an int and narrowed to byte, as in the id-based overload:
                        // coalesce() widens the column (MariaDB gives a decimal), so it can't be unboxed.
                        customer.PaymentWay = (PaymentWay)(byte)dr.ToInt32("pay_way");
                        customer.PaymentWayName = dr["pay_type"].ToString();
                        customer.Fixed = dr.ToBool("kakutei_flg");
                        customer.Deleted = dr.ToBool("sakujo_flg");
                        customer.AccountCode = dr["account_code"].ToString();
                        customer.AccountName = dr["account_mei"].ToString();
                        customer.AccountPerson = dr["account_person"].ToString();
                        customer.IsSeal = dr.ToBool("is_seal");
                        // DBNull maps to null here; otherwise the value is converted to DateTime.
                        if (Convert.IsDBNull(dr["regist_date"]) == true)
                        {
                            customer.RegistDate = null;
                        }
                        else
                        {
                            customer.RegistDate = dr.ToDateTime("regist_date");
                        }
                        if (Convert.IsDBNull(dr["update_date"]) == true)
                        {
                            customer.UpdateDate = null;
                        }
                        else
                        {
                            customer.UpdateDate = dr.ToDateTime("update_date");
                        }
                    }
                    // DataTable.Reset clears the table's rows and structure before the using block
                    // disposes it.
                    dt.Reset();
                }
            }

            // Type flags are added after the row is read because the query needs Code; this also
            // runs when no row matched, and then queries with the empty default code.
            customer.SetCustomerType(db);

            return customer;
        }

        /// <summary>
        /// Customerを生成します。
        /// </summary>
        /// <param name="customerId">顧客ID</param>
        /// <returns></returns>
        public static Customer Create(int customerId)
        {
            // Id 0 returns a default instance without opening a connection; otherwise a connection
            // is opened for this load only.
            Customer customer = new Customer();
            if (customerId == 0)
            {
                return customer;
            }

            using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                customer = Create(db, customerId);
            }

            return customer;
        }

        /// <summary>
        /// Customerを生成します。
        /// </summary>
        /// <param name="db">DB接続</param>
        /// <param name="customerId">顧客ID</param>
        /// <returns></returns>
        public static Customer Create(MySqlFacade db, int customerId)
        {
            Customer customer = new Customer();
            if (customerId == 0)
            {
                return customer;
            }

            // Compared with the code lookup, this query adds the history search date, the
            // registering and updating operator names and the completion-report flag, and
            // afterwards phone slots 2 to 10 and mail slots 2 to 4 are loaded.
            StringBuilder sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    k.id, ");
            sql.AppendLine("    coalesce( k.kokyaku_code, '' ) as kokyaku_code, ");
            sql.AppendLine("    coalesce( k.kaisha_code, '' ) as kaisha_code, ");
            sql.AppendLine("    coalesce( k.account_id, k.id ) as account_id, ");
            sql.AppendLine("    replace( coalesce( k.kokyaku_mei, '' ), '\\r\\n', '') as kokyaku_mei, ");
            sql.AppendLine("    replace( coalesce( k.kokyaku_mei_kana, '' ), '\\r\\n', '') as kokyaku_mei_kana, ");
            sql.AppendLine("    coalesce( k.yuubin_bangou, '' ) as yuubin_bangou, ");
            sql.AppendLine("    coalesce( i.sub_id, 12 ) as ken_id, ");
            sql.AppendLine("    coalesce( i.value, '' ) as juusho1, ");
            sql.AppendLine("    replace( coalesce( k.juusho2, '' ), '\\r\\n', '') as juusho2, ");
            sql.AppendLine("    replace( coalesce( k.juusho3, '' ), '\\r\\n', '') as juusho3, ");
            sql.AppendLine("    replace( coalesce( k.shiten_mei, '' ), '\\r\\n', '') as shiten_mei, ");
            sql.AppendLine("    replace( coalesce( k.busho_mei, '' ), '\\r\\n', '') as busho_mei, ");
            sql.AppendLine("    coalesce( k.tantousha_mei, '' ) as tantousha_mei, ");
            sql.AppendLine("    coalesce( tel.tel, '' ) as tel, ");
            sql.AppendLine("    coalesce( k.fax, '' ) as fax, ");
            sql.AppendLine("    coalesce( mail.mail_address, '' ) as mail_address, ");
            sql.AppendLine("    coalesce( k.bikou, '' ) as bikou, ");
            sql.AppendLine("    coalesce( k.memo, '' ) as memo, ");
            sql.AppendLine("    k.regist_date, ");
            sql.AppendLine("    k.update_date, ");
            // date() drops the time part, and the column stays nullable so ToNullableDateTime can
            // map NULL to null.
            sql.AppendLine("    date(k.history_search_begin_date) as history_search_begin_date, ");
            sql.AppendLine("    coalesce( r.operator_mei, '' ) as regist_mei, ");
            sql.AppendLine("    coalesce( u.operator_mei, '' ) as update_mei, ");
            sql.AppendLine("    coalesce( k.kakutei_flg, 0 ) as kakutei_flg, ");
            sql.AppendLine("    coalesce( k.sakujo_flg, 0 ) as sakujo_flg, ");
            sql.AppendLine("    coalesce( k.shuuryou_houkoku_umu_flg, 0) as shuuryou_houkoku, ");
            sql.AppendLine("    coalesce( k.default_pattern_id, 0 ) as default_pattern_id, ");
            sql.AppendLine("    coalesce( k.shiharai_houhou_id, 1 ) as pay_way, ");
            sql.AppendLine("    coalesce( pay.value, '現金' ) as pay_type, ");
            sql.AppendLine("    coalesce( mka.kokyaku_code, '' ) as account_code, ");
            sql.AppendLine("    coalesce( mka.kokyaku_mei, '' ) as account_mei, ");
            sql.AppendLine("    coalesce( mka.tantousha_mei, '' ) as account_person, ");
            sql.AppendLine("    '00:00' as yotei_time, ");
            sql.AppendLine("    k.is_seal ");
            sql.AppendLine("from ");
            sql.AppendLine("    m_kokyaku k ");
            sql.AppendLine("    inner join item i ");
            sql.AppendLine("        on  k.id = @customer_id ");
            sql.AppendLine("        and i.id = 24 ");
            sql.AppendLine("        and k.juusho1_id = i.sub_id ");
            sql.AppendLine("    left join item pay ");
            sql.AppendLine("        on  k.shiharai_houhou_id = pay.sub_id ");
            sql.AppendLine("        and pay.id = 17 ");
            sql.AppendLine("    left join m_kokyaku_tel tel  ");
            sql.AppendLine("        on  k.kokyaku_code = tel.kokyaku_code ");
            sql.AppendLine("        and tel.kokyaku_tel_id = 1 ");
            sql.AppendLine("    left join m_kokyaku_mail mail  ");
            sql.AppendLine("        on  k.kokyaku_code = mail.kokyaku_code ");
            sql.AppendLine("        and mail.order_no = 1 ");
            sql.AppendLine("    left join m_kokyaku mka ");
            sql.AppendLine("        on  mka.id = k.account_id ");
            // m_operator is left-joined twice, once for the registering and once for the updating
            // operator id; a missing operator gives ''.
            sql.AppendLine("    left join m_operator r ");
            sql.AppendLine("        on k.regist_operator_id = r.id ");
            sql.AppendLine("    left join m_operator u ");
            sql.AppendLine("        on k.update_operator_id = u.id ");
            using (MySqlCommand comm = new MySqlCommand(sql.ToString()))
            {
                comm.Parameters.AddWithValue("customer_id", customerId);

                using (DataTable dt = db.GetDataTable(comm))
                {
                    if (dt.Rows.Count > 0)
                    {
                        DataRow dr = dt.Rows[0];
                        customer.Id = dr.ToInt32("id");
                        customer.AccountId = dr.ToInt32("account_id");
                        customer.CompanyCode = dr["kaisha_code"].ToString();
                        customer.Code = dr["kokyaku_code"].ToString();
                        customer.Name = dr["kokyaku_mei"].ToString();
                        customer.Kana = dr["kokyaku_mei_kana"].ToString();
                        customer.Zipcode = dr["yuubin_bangou"].ToString();
                        customer.PrefectureId = dr.ToInt32("ken_id");
                        customer.Address = dr["juusho2"].ToString();
                        customer.SubAddress = dr["juusho3"].ToString();
                        customer.Branch = dr["shiten_mei"].ToString();
                        customer.Post = dr["busho_mei"].ToString();
                        customer.Person = dr["tantousha_mei"].ToString();
                        customer.Telephone = dr["tel"].ToString();
                        customer.Fax = dr["fax"].ToString();
                        customer.MailAddress = dr["mail_address"].ToString();
                        customer.Note = dr["bikou"].ToString();
                        customer.Memo = dr["memo"].ToString();
                        customer.DefaultPatternId = dr.ToInt32("default_pattern_id");
                        customer.PaymentWay = (PaymentWay)(byte)dr.ToInt32("pay_way");
                        customer.PaymentWayName = dr["pay_type"].ToString();
                        customer.Fixed = dr.ToBool("kakutei_flg");
                        customer.Deleted = dr.ToBool("sakujo_flg");
                        customer.AccountCode = dr["account_code"].ToString();
                        customer.AccountName = dr["account_mei"].ToString();
                        customer.AccountPerson = dr["account_person"].ToString();
                        customer.IsCompletionReport = dr.ToBool("shuuryou_houkoku");
                        customer.IsSeal = dr.ToBool("is_seal");
                        if (Convert.IsDBNull(dr["regist_date"]) == true)
                        {
                            customer.RegistDate = null;
                        }
                        else
                        {
                            // The operator names are read only alongside a non-NULL date, so a
                            // record with no update date keeps UpdaterName at null rather than ''.
                            customer.RegistDate = dr.ToDateTime("regist_date");
                            customer.RegisterName = dr["regist_mei"].ToString();
                        }
                        if (Convert.IsDBNull(dr["update_date"]) == true)
                        {
                            customer.UpdateDate = null;
                        }
                        else
                        {
                            customer.UpdateDate = dr.ToDateTime("update_date");
                            customer.UpdaterName = dr["update_mei"].ToString();
                        }
                        customer.HistorySearchBeginDate = dr.ToNullableDateTime("history_search_begin_date");
                    }
                    dt.Reset();
                }
            }

            // All three follow-up queries use Code on the same connection; with no row matched
            // they run with the empty default code.
            customer.SetCustomerType(db);
            // These are the database overloads of SetTelephons and SetMailaddresses, filling slots
            // 2 and up; slot 1 already came from the joins above.
            customer.SetTelephons(db);
            customer.SetMailaddresses(db);

            return customer;
        }

        /// <summary>
        /// Customerを生成します。
        /// </summary>
        /// <param name="customerId">顧客ID</param>
        /// <param name="orderId">伝票ID</param>
        /// <param name="orderNo">オーダーNO</param>
        /// <returns></returns>
        public static Customer Create(int customerId, DeliveryOrderNo orderId, DeliveryOrderNo orderNo)
        {
            Customer customer = new Customer();
            if (customerId == 0)
            {
                return customer;
            }

            using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // Opens its own connection and forwards to the database overload, passing the
                // orderId argument as its int value.
                customer = Create(customerId, (int)orderId, orderNo, db);
            }

            return customer;
        }

        /// <summary>
        /// Customerを生成します。
        /// </summary>
        /// <param name="customerId">顧客ID</param>
        /// <param name="orderId">伝票ID</param>
        /// <param name="orderNo">オーダーNO</param>
        /// <param name="db">DB接続</param>
        /// <returns></returns>
        public static Customer Create(int customerId, int orderId, DeliveryOrderNo orderNo, MySqlFacade db)
        {
            Customer customer = new Customer();
            if (customerId == 0)
            {
                return customer;
            }

            // Reads the customer as recorded on one slip: name, address, phone and note come from
            // d_denpyou_kokyaku, while account, fixed flag, pattern, history date and seal come
            // from the master row.
            StringBuilder sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    ddk.kokyaku_id as id, ");
            sql.AppendLine("    ddk.kokyaku_code, ");
            sql.AppendLine("    coalesce( mk.kaisha_code, '' ) as kaisha_code, ");
            sql.AppendLine("    coalesce( mk.account_id, mk.id ) as account_id, ");
            sql.AppendLine("    coalesce( ddk.kokyaku_mei, '' ) as kokyaku_mei, ");
            sql.AppendLine("    coalesce( ddk.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, ");
            sql.AppendLine("    coalesce( ddk.yuubin_bangou, '' ) as yuubin_bangou, ");
            sql.AppendLine("    coalesce( i.sub_id, 12 ) as ken_id, ");
            sql.AppendLine("    coalesce( i.value, '' ) as juusho1, ");
            sql.AppendLine("    coalesce( ddk.juusho2, '' ) as juusho2, ");
            sql.AppendLine("    coalesce( ddk.juusho3, '' ) as juusho3, ");
            sql.AppendLine("    coalesce( ddk.shiten_mei, '' ) as shiten_mei, ");
            sql.AppendLine("    coalesce( ddk.busho_mei, '' ) as busho_mei, ");
            sql.AppendLine("    coalesce( ddk.tantousha_mei, '' ) as tantousha_mei, ");
            sql.AppendLine("    coalesce( ddk.tel, '' ) as tel, ");
            sql.AppendLine("    coalesce( ddk.bikou, '' ) as bikou, ");
            sql.AppendLine("    coalesce( mk.kakutei_flg, 0 ) as kakutei_flg, ");
            sql.AppendLine("    coalesce( mk.default_pattern_id, 0 ) as default_pattern_id, ");
            sql.AppendLine("    coalesce( pay.value, '現金' ) as pay_type, ");
            sql.AppendLine("    coalesce( mka.kokyaku_mei, '' ) as account_mei, ");
            sql.AppendLine("    coalesce( mka.tantousha_mei, '' ) as account_person, ");
            sql.AppendLine("    date(mk.history_search_begin_date) as history_search_begin_date, ");
            sql.AppendLine("    '00:00' as yotei_time, ");
            sql.AppendLine("    mk.is_seal ");
            sql.AppendLine("from ");
            sql.AppendLine("    d_denpyou_kokyaku ddk  ");
            sql.AppendLine("    inner join m_kokyaku mk ");
            // Slip id, customer id and order number together pick one slip-customer row, and all
            // three must match.
            sql.AppendLine("        on  ddk.denpyou_id = @order_id ");
            sql.AppendLine("        and ddk.kokyaku_id = @customer_id ");
            sql.AppendLine("        and ddk.order_no = @order_no ");
            sql.AppendLine("        and mk.id = ddk.kokyaku_id ");
            // The prefecture item is joined on the slip's own juusho1_id, so the prefecture is the
            // one stored on the slip, not the master's.
            sql.AppendLine("    inner join item i ");
            sql.AppendLine("        on  ddk.juusho1_id = i.sub_id ");
            sql.AppendLine("        and i.id = 24 ");
            sql.AppendLine("    left join item pay ");
            sql.AppendLine("        on  mk.shiharai_houhou_id = pay.sub_id ");
            sql.AppendLine("        and pay.id = 17 ");
            sql.AppendLine("    left join m_kokyaku mka ");
            sql.AppendLine("        on  mka.id = mk.account_id ");
            using (MySqlCommand comm = new MySqlCommand(sql.ToString()))
            {
                comm.Parameters.AddWithValue("@customer_id", customerId);
                comm.Parameters.AddWithValue("@order_id", orderId);
                // orderNo is sent as its int value, the same form SetPacking sends for its own
                // order_no.
                comm.Parameters.AddWithValue("@order_no", (int)orderNo);
                using (DataTable dt = db.GetDataTable(comm))
                {
                    // No newline stripping is done in this SQL; the text setters still remove CR
                    // and LF as values are assigned.
                    if (dt.Rows.Count > 0)
                    {
                        DataRow dr = dt.Rows[0];
                        customer.Id = dr.ToInt32("id");
                        customer.AccountId = dr.ToInt32("account_id");
                        customer.CompanyCode = dr["kaisha_code"].ToString();
                        customer.Code = dr["kokyaku_code"].ToString();
                        customer.Name = dr["kokyaku_mei"].ToString();
                        customer.Kana = dr["kokyaku_mei_kana"].ToString();
                        customer.Zipcode = dr["yuubin_bangou"].ToString();
                        customer.PrefectureId = dr.ToInt32("ken_id");
                        customer.Address = dr["juusho2"].ToString();
                        customer.SubAddress = dr["juusho3"].ToString();
                        customer.Branch = dr["shiten_mei"].ToString();
                        customer.Post = dr["busho_mei"].ToString();
                        customer.Person = dr["tantousha_mei"].ToString();
                        customer.Telephone = dr["tel"].ToString();
                        customer.Note = dr["bikou"].ToString();
                        customer.ScheduleTime = dr["yotei_time"].ToString();
                        customer.Fixed = dr.ToBool("kakutei_flg");
                        customer.DefaultPatternId = dr.ToInt32("default_pattern_id");
                        customer.HistorySearchBeginDate = dr.ToNullableDateTime("history_search_begin_date");
                        // OrderNo is set only when a row was found; otherwise it keeps the default
                        // Client from the field initializer.
                        customer.OrderNo = orderNo;
                    }
                    // SetCustomerType runs whether or not a row was found; it sits inside the
                    // table's using block but needs only Code.
                    customer.SetCustomerType(db);
                }

                // Packing data is loaded only when UsePackingAndWeight is on and OrderNo is
                // Client, StopAt01 to StopAt10 or Deliver; Receipt, Account and any other value
                // skip it. With no row found, OrderNo stays Client, so SetPacking still runs with
                // Id 0.
                if (Belmeren.dss.Forms2.SystemInfo.UsePackingAndWeight == true)
                {
                    switch (customer.OrderNo)
                    {
                        case DeliveryOrderNo.Client:
                        case DeliveryOrderNo.StopAt01:
                        case DeliveryOrderNo.StopAt02:
                        case DeliveryOrderNo.StopAt03:
                        case DeliveryOrderNo.StopAt04:
                        case DeliveryOrderNo.StopAt05:
                        case DeliveryOrderNo.StopAt06:
                        case DeliveryOrderNo.StopAt07:
                        case DeliveryOrderNo.StopAt08:
                        case DeliveryOrderNo.StopAt09:
                        case DeliveryOrderNo.StopAt10:
                        case DeliveryOrderNo.Deliver:
                            // customer is passed by ref, and SetPacking writes its packing
                            // properties on this same instance.
                            SetPacking(ref customer, orderId, db);
                            break;
                    }
                }
            }

            return customer;
        }

        /// <summary>
        /// 定期便顧客情報を取得する場合はこのgetを呼び出す。
        /// </summary>
        /// <param name="customerId"></param>
        /// <param name="regularId"></param>
        /// <param name="orderNo"></param>
        /// <returns></returns>
        public static Customer CreateOfRegular(int customerId, int regularId, int orderNo)
        {
            // Id 0 returns a default instance without a connection; regularId and orderNo are
            // passed through unchecked.
            Customer customer = new Customer();
            if (customerId == 0)
            {
                return customer;
            }

            using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                customer = CreateOfRegular(customerId, regularId, orderNo, db);
            }

            return customer;
        }

        public static Customer CreateOfRegular(int customerId, int regularId, int orderNo, MySqlFacade db)
        {
            Customer customer = new Customer();
            if (customerId == 0)
            {
                return customer;
            }

            // Reads a customer as scheduled on a regular route: master fields come from m_kokyaku,
            // while the contact person and scheduled time come from the route row in
            // b_teikibin_kokyaku.
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    k.id, ");
            sql.AppendLine("    k.kokyaku_code, ");
            sql.AppendLine("    k.kaisha_code, ");
            // Here an account_id of 0 or NULL means the customer bills itself.
            sql.AppendLine("    case when coalesce( k.account_id, 0 ) = 0 THEN k.id else k.account_id END as account_id, ");
            sql.AppendLine("    coalesce( k.kokyaku_mei, '' ) as kokyaku_mei, ");
            sql.AppendLine("    coalesce( k.kokyaku_mei_kana, '' ) as kokyaku_mei_kana, ");
            sql.AppendLine("    coalesce( k.yuubin_bangou, '' ) as yuubin_bangou, ");
            sql.AppendLine("    coalesce( i.sub_id, 12 ) as ken_id, ");
            sql.AppendLine("    coalesce( i.value, '' ) as juusho1, ");
            sql.AppendLine("    coalesce( k.juusho2, '' ) as juusho2, ");
            sql.AppendLine("    coalesce( k.juusho3, '' ) as juusho3, ");
            sql.AppendLine("    coalesce( k.shiten_mei, '' ) as shiten_mei, ");
            sql.AppendLine("    coalesce( k.busho_mei, '' ) as busho_mei, ");
            // tantousha_mei is taken from the route row t, not from the customer master, so Person
            // shows the route's contact.
            sql.AppendLine("    coalesce( t.tantousha_mei, '' ) as tantousha_mei, ");
            sql.AppendLine("    coalesce( tel.tel, '' ) as tel, ");
            sql.AppendLine("    coalesce( k.bikou, '' ) as bikou, ");
            sql.AppendLine("    coalesce( k.kakutei_flg, 0 ) as kakutei_flg, ");
            // yotei_time falls back to '00:00' when the route row has none.
            sql.AppendLine("    coalesce( t.yotei_time, '00:00' ) as yotei_time, ");
            sql.AppendLine("    coalesce( k.default_pattern_id, 0 ) as default_pattern_id ");
            sql.AppendLine("from ");
            sql.AppendLine("    m_kokyaku k ");
            sql.AppendLine("    inner join item i ");
            // The item group id is sent as a parameter here (24, as a byte) rather than written
            // into the SQL as in the other loaders.
            sql.AppendLine("        on k.juusho1_id = i.sub_id and i.id = @id ");
            sql.AppendLine("    inner join b_teikibin_kokyaku t ");
            sql.AppendLine("        on t.kokyaku_id = k.id and t.order_no = @order_no ");
            // Only the main phone slot is joined, as in the other loaders.
            sql.AppendLine("    left join m_kokyaku_tel tel  ");
            sql.AppendLine("        on k.kokyaku_code = tel.kokyaku_code ");
            sql.AppendLine("        and tel.kokyaku_tel_id = 1 ");
            // Route id and customer id filter in WHERE while order_no is checked in the join
            // condition, so all three must match.
            sql.AppendLine("where ");
            sql.AppendLine("    t.teikibin_id = @teikibin_id ");
            sql.AppendLine("    and k.id = @customer_id ");
            using (var comm = new MySqlCommand(sql.ToString()))
            {
                comm.Parameters.AddWithValue("id", (byte)24);
                comm.Parameters.AddWithValue("teikibin_id", regularId);
                comm.Parameters.AddWithValue("customer_id", customerId);
                comm.Parameters.AddWithValue("@order_no", orderNo);
                using (DataTable dt = db.GetDataTable(comm))
                {
                    // Only the first row is used. This loader calls neither SetCustomerType nor
                    // the phone and mail loaders, so the type flags stay false, only phone slot 1
                    // is filled and no mail address is loaded.
                    if (dt.Rows.Count > 0)
                    {
                        DataRow dr = dt.Rows[0];
                        customer.Id = dr.ToInt32("id");
                        customer.AccountId = dr.ToInt32("account_id");
                        customer.CompanyCode = dr["kaisha_code"].ToString();
                        customer.Code = dr["kokyaku_code"].ToString();
                        customer.Name = dr["kokyaku_mei"].ToString();
                        customer.Kana = dr["kokyaku_mei_kana"].ToString();
                        customer.Zipcode = dr["yuubin_bangou"].ToString();
                        customer.PrefectureId = dr.ToInt32("ken_id");
                        customer.Address = dr["juusho2"].ToString();
                        customer.SubAddress = dr["juusho3"].ToString();
                        customer.Branch = dr["shiten_mei"].ToString();
                        customer.Post = dr["busho_mei"].ToString();
                        customer.Person = dr["tantousha_mei"].ToString();
                        customer.Telephone = dr["tel"].ToString();
                        customer.Note = dr["bikou"].ToString();
                        customer.ScheduleTime = dr["yotei_time"].ToString();
                        customer.Fixed = dr.ToBool("kakutei_flg");
                        customer.DefaultPatternId = dr.ToInt32("default_pattern_id");
                    }
                }
            }
            return customer;
        }

        /// <summary>
        ///  DBにに削除フラグをたてます。
        /// </summary>
        /// <returns>失敗した場合、false</returns>
        public bool Delete(int operatorId)
        {
            // Wraps the database overload in its own transaction. The commit happens even when the
            // update touched no row, so a false result is still committed; any exception rolls
            // back.
            bool ret = false;
            using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                try
                {
                    // トランザクション開始
                    db.BeginTransaction();

                    // DBに登録
                    ret = Delete(db, operatorId);

                    // コミット
                    db.Commit();
                }
                catch
                {
                    // ロールバック
                    db.Rollback();
                    // throw; rethrows the original exception with its stack trace after the
                    // rollback.
                    throw;
                }
            }
            return ret;
        }

        /// <summary>
        ///  DBにに削除フラグをたてます。
        /// </summary>
        /// <returns>失敗した場合、false</returns>
        public bool Delete(MySqlFacade db, int operatorId)
        {
            // Soft delete: the row stays and only sakujo_flg, update_operator_id and update_date
            // change, inside the caller's transaction if one is open. Returns true only when
            // exactly one row was affected; this instance's Deleted property is not updated.
            bool ret = false;

            StringBuilder sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("update m_kokyaku ");
            sql.AppendLine("set ");
            sql.AppendLine("   sakujo_flg = 1, ");
            sql.AppendLine("   update_operator_id = @operator_id, ");
            // now() takes the database server's clock, not the client's.
            sql.AppendLine("   update_date = now() ");
            sql.AppendLine("where id = @id; ");
            using (MySqlCommand comm = new MySqlCommand(sql.ToString()))
            {
                // The row is chosen by this instance's Id, so Id must be loaded or set before
                // calling.
                comm.Parameters.AddWithValue("@id", Id);
                comm.Parameters.AddWithValue("@operator_id", operatorId);

                ret = db.ExecuteNonQuery(comm) == 1;
            }

            return ret;
        }

        /// <summary>
        /// 顧客が存在するかを取得します。
        /// </summary>
        /// <param name="db">DB接続</param>
        /// <param name="id">顧客ID</param>
        /// <returns></returns>
        public static bool Exists(MySqlFacade db, int id)
        {
            // ExecuteScalar gives the first column of the first row, or null when nothing matches;
            // IsNumeric rejects null and DBNull, and the > 0 test rejects an id of 0.
            bool ret = false;

            using (var comm = new MySqlCommand("select mk.id from m_kokyaku mk where mk.id = @customer_id; "))
            {
                comm.Parameters.AddWithValue("@customer_id", id);
                object obj = db.ExecuteScalar(comm);
                ret = IsNumeric(obj) && Convert.ToInt32(obj) > 0;
            }

            return ret;
        }

        /// <summary>
        /// 請求先1,2を取得します
        /// </summary>
        /// <param name="customerId">顧客ID</param>
        /// <returns></returns>
        public static int GetAccountId(int customerId)
        {
            // Opens its own connection. Returns 0 for customerId 0 without a query, otherwise the
            // billing account id when set and the customer's own id when not; the trailing 0
            // applies only if both columns are NULL.
            int ret = 0;
            if (customerId == 0)
            {
                return ret;
            }

            StringBuilder sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    coalesce( mk.account_id, mk.id, 0 ) as account_id ");
            sql.AppendLine("from ");
            sql.AppendLine("    m_kokyaku mk ");
            sql.AppendLine("where ");
            sql.AppendLine("    mk.id = @customer_id;");
            using (MySqlCommand comm = new MySqlCommand(sql.ToString()))
            {
                comm.Parameters.AddWithValue("customer_id", customerId);

                using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    // A missing row gives null from ExecuteScalar, which leaves the result at 0.
                    object obj = db.ExecuteScalar(comm);
                    ret = IsNumeric(obj) ? Convert.ToInt32(obj) : 0;
                }
            }

            return ret;

        }

        /// <summary>
        /// 顧客区分情報を取得します。
        /// </summary>
        /// <returns></returns>
        public IEnumerable<bool> GetCusomerTypes()
        {
            // Returns a new list in the fixed order Client, Receipt, Deliver, StopAt, Account;
            // callers reading by position depend on that order.
            return new List<bool>() { IsClient, IsReceipt, IsDeliver, IsStopAt, IsAccount };
        }

        /// <summary>
        /// 都道府県名と住所を組み合わせてフルパスを返却します。
        /// </summary>
        /// <returns></returns>
        public string GetFullAddress()
        {
            // Plain concatenation with no separator or trimming: PrefectureName "P", Address "A
            // 1-2" and SubAddress "Room 3" give "PA 1-2Room 3"; a null part adds nothing.
            return _prefectureName + _Address + _SubAddress;
        }

        /// <summary>
        /// all メールアドレスをしゅとくします。
        /// </summary>
        /// <returns></returns>
        public IEnumerable<string> GetMailaddresses()
        {
            // Always four entries in slot order; the mail getters turn null into "", so no entry
            // is null.
            return new List<string>() { MailAddress, MailAddress2, MailAddress3, MailAddress4 };
        }

        /// <summary>
        /// 電話番号を全て取得します。
        /// </summary>
        /// <returns></returns>
        public IEnumerable<string> GetTelephons()
        {
            // Always ten entries in slot order; the Telephone getters do not replace null, so
            // entries may be null.
            return new List<string>()
            {
                Telephone,
                Telephone2,
                Telephone3,
                Telephone4,
                Telephone5,
                Telephone6,
                Telephone7,
                Telephone8,
                Telephone9,
                Telephone10
            };
        }

        /// <summary>
        /// 顧客取得時使用するクエリです。
        /// </summary>
        /// <param name="db"></param>
        private void SetCustomerType(MySqlFacade db)
        {
            // Reads every m_kokyaku_kubun row for Code and sets the matching flag true; flags are
            // never cleared here, so values set earlier survive, and unknown ids are ignored.
            StringBuilder sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    mkk.kokyaku_code, mkk.kokyaku_kubun_id ");
            sql.AppendLine("from ");
            sql.AppendLine("    m_kokyaku_kubun mkk ");
            sql.AppendLine("where ");
            sql.AppendLine("    mkk.kokyaku_code = @kokyaku_code; ");
            using (var comm = new MySqlCommand(sql.ToString()))
            {
                comm.Parameters.AddWithValue("kokyaku_code", Code);
                using (DataTable dt = db.GetDataTable(comm))
                {
                    foreach (DataRow dr in dt.Rows)
                    {
                        // The column value is unboxed straight to CustomerType, so it must come
                        // back boxed as the enum's underlying type; any other numeric type throws
                        // InvalidCastException.
                        switch ((CustomerType)dr["kokyaku_kubun_id"])
                        {
                            case CustomerType.Client:
                                IsClient = true;
                                break;
                            case CustomerType.Receipt:
                                IsReceipt = true;
                                break;
                            case CustomerType.Deliver:
                                IsDeliver = true;
                                break;
                            case CustomerType.StopAt:
                                IsStopAt = true;
                                break;
                            case CustomerType.Account:
                                IsAccount = true;
                                break;
                        }
                    }
                    dt.Reset();
                }
            }
        }

        /// <summary>
        /// 複数 メールアドレス設定します。
        /// </summary>
        /// <param name="addreses"></param>.
        private void SetMailaddresses(IEnumerable<string> addreses)
        {
            // Called by the MailAddresses setter. Null or empty input leaves the slots as they
            // were; otherwise positions 1 to 3 fill MailAddress2 to MailAddress4. Example: {"a",
            // "b"} gives MailAddress2 "b" and the "" fallback for MailAddress3 and MailAddress4.
            if (addreses == null)
            {
                return;
            }

            if (addreses.Any() == false)
            {
                return;
            }

            MailAddress2 = addreses.ElementAtOrDefault(1, "");
            MailAddress3 = addreses.ElementAtOrDefault(2, "");
            MailAddress4 = addreses.ElementAtOrDefault(3, "");
        }

        /// <summary>
        /// メールアドレス設定します。
        /// </summary>
        /// <param name="db"></param>
        public void SetMailaddresses(MySqlFacade db)
        {
            // A null db returns without a query. Each row goes to the slot named by its order_no;
            // order 1 and numbers above 4 are ignored, and slots with no row keep their earlier
            // value instead of being cleared.
            if (db == null)
            {
                return;
            }

            using (var comm = new MySqlCommand("select mkm.order_no, coalesce(mkm.mail_address, '') as email from m_kokyaku_mail mkm where mkm.kokyaku_code = @kokyaku_code;"))
            {
                comm.Parameters.AddWithValue("@kokyaku_code", Code);
                using (DataTable dt = db.GetDataTable(comm))
                {
                    foreach (DataRow dr in dt.Rows)
                    {
                        // If two rows share an order_no, the one read last overwrites the earlier
                        // one.
                        switch (dr.ToInt32("order_no"))
                        {
                            case 2:
                                MailAddress2 = dr["email"].ToString();
                                break;
                            case 3:
                                MailAddress3 = dr["email"].ToString();
                                break;
                            case 4:
                                MailAddress4 = dr["email"].ToString();
                                break;
                        }
                    }
                    dt.Reset();
                }
            }
        }

        /// <summary>
        /// Maps a customer type to its order-number slot and writes the field directly, without
        /// PropertyChanged. StopAt always maps to StopAt01, and any other value leaves OrderNo
        /// unchanged. Being public, it can also be called without changing CustomerType.
        /// </summary>
        public void SetOrderNo(CustomerType customerType)
        {
            switch (customerType)
            {
                case CustomerType.Client:
                    _OrderNo = DeliveryOrderNo.Client;
                    break;
                case CustomerType.Receipt:
                    _OrderNo = DeliveryOrderNo.Receipt;
                    break;
                case CustomerType.Deliver:
                    _OrderNo = DeliveryOrderNo.Deliver;
                    break;
                case CustomerType.Account:
                    _OrderNo = DeliveryOrderNo.Account;
                    break;
                case CustomerType.StopAt:
                    _OrderNo = DeliveryOrderNo.StopAt01;
                    break;
            }
        }

        /// <summary>
        /// パッキングデータを設定する。
        /// </summary>
        /// <param name="customer"></param>
        /// <param name="orderId"></param>
        /// <param name="db"></param>
        public static void SetPacking(ref Customer customer, int orderId, MySqlFacade db)
        {
            // A null customer returns silently. The row is keyed by the slip id plus the
            // customer's Id and OrderNo, so both must be set before the call.
            if (customer == null)
            {
                return;
            }

            StringBuilder sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());

            sql.AppendLine("select ");
            sql.AppendLine("    ddkp.denpyou_id, ");
            sql.AppendLine("    ddkp.kokyaku_id, ");
            sql.AppendLine("    ddkp.order_no, ");
            sql.AppendLine("    ddkp.packing_id, ");
            sql.AppendLine("    coalesce(mp.packing_name, '') as packing_name, ");
            sql.AppendLine("    coalesce(ddkp.packing_count, 0) as packing_count, ");
            sql.AppendLine("    coalesce(ddkp.weight, 0) as weight ");
            sql.AppendLine("from d_denpyou_kokyaku_packing ddkp ");
            // using(packing_id) joins on the column both tables share by that name; the left join
            // keeps a packing row whose packing_id has no master entry.
            sql.AppendLine("    left join m_packing mp using(packing_id) ");
            sql.AppendLine("where ");
            sql.AppendLine("    ddkp.denpyou_id = @denpyou_id and ");
            sql.AppendLine("    ddkp.kokyaku_id = @kokyaku_id and ");
            sql.AppendLine("    ddkp.order_no = @order_no; ");

            using (var cmd = new MySqlCommand(sql.ToString()))
            {
                cmd.Parameters.AddWithValue("@kokyaku_id", customer.Id);
                cmd.Parameters.AddWithValue("@denpyou_id", orderId);
                cmd.Parameters.AddWithValue("@order_no", (int)customer.OrderNo);

                using (var dt = db.GetDataTable(cmd))
                {
                    // Only the first matching row is used; with none, PackingId, PackingCount and
                    // Weight keep their previous values. Their setters raise PropertyChanged when
                    // a value changes.
                    if (dt.Rows.Count > 0)
                    {
                        DataRow dr = dt.Rows[0];
                        customer.PackingId = dr.ToInt32("packing_id");
                        customer.PackingCount = dr.ToInt32("packing_count");
                        customer.Weight = dr.ToDecimal("weight");
                    }
                }
            }
        }

        /// <summary>
        /// 複数 電話番号を格納します。
        /// </summary>
        /// <param name="telepones"></param>
        private void SetTelephons(IEnumerable<string> telepones)
        {
            // Called by the Telephones setter. Null or empty input leaves the slots as they were;
            // otherwise positions 1 to 9 fill Telephone2 to Telephone10. Example: {"a", "b", "c"}
            // gives Telephone2 "b", Telephone3 "c" and the "" fallback for the rest.
            if (telepones == null)
            {
                return;
            }

            if (telepones.Any() == false)
            {
                return;
            }

            Telephone2 = telepones.ElementAtOrDefault(1, "");
            Telephone3 = telepones.ElementAtOrDefault(2, "");
            Telephone4 = telepones.ElementAtOrDefault(3, "");
            Telephone5 = telepones.ElementAtOrDefault(4, "");
            Telephone6 = telepones.ElementAtOrDefault(5, "");
            Telephone7 = telepones.ElementAtOrDefault(6, "");
            Telephone8 = telepones.ElementAtOrDefault(7, "");
            Telephone9 = telepones.ElementAtOrDefault(8, "");
            Telephone10 = telepones.ElementAtOrDefault(9, "");
        }

        /// <summary>
        /// 複数 電話番号を格納します
        /// </summary>
        /// <param name="db"></param>
        public void SetTelephons(MySqlFacade db)
        {
            // A null db returns without a query. Rows with kokyaku_tel_id 2 to 10 fill Telephone2
            // to Telephone10; slot 1 and other ids are ignored, and a slot with no row keeps its
            // earlier value.
            if (db == null)
            {
                return;
            }

            using (var comm = new MySqlCommand("select mkt.kokyaku_tel_id, coalesce(mkt.tel, '') as tel from m_kokyaku_tel mkt where mkt.kokyaku_code = @kokyaku_code;"))
            {
                comm.Parameters.AddWithValue("@kokyaku_code", Code);
                using (DataTable dt = db.GetDataTable(comm))
                {
                    foreach (DataRow dr in dt.Rows)
                    {
                        switch (dr.ToInt32("kokyaku_tel_id"))
                        {
                            case 2:
                                Telephone2 = dr["tel"].ToString();
                                break;
                            case 3:
                                Telephone3 = dr["tel"].ToString();
                                break;
                            case 4:
                                Telephone4 = dr["tel"].ToString();
                                break;
                            case 5:
                                Telephone5 = dr["tel"].ToString();
                                break;
                            case 6:
                                Telephone6 = dr["tel"].ToString();
                                break;
                            case 7:
                                Telephone7 = dr["tel"].ToString();
                                break;
                            case 8:
                                Telephone8 = dr["tel"].ToString();
                                break;
                            case 9:
                                Telephone9 = dr["tel"].ToString();
                                break;
                            case 10:
                                Telephone10 = dr["tel"].ToString();
                                break;
                        }
                    }
                    dt.Reset();
                }
            }
        }

        /// <summary>
        /// 同じ型のCustomerのフィールド内容をスワップします（Deletedを除く）。
        /// </summary>
        /// <param name="customer"></param>
        public void Swap(Customer customer)
        {
            // Exchanges only the subset CopyTo carries, through a temporary, so fields CopyTo
            // skips, Deleted among them, stay put. customer must not be null. Both instances raise
            // their notifications and CopyEvent, and so does the temporary, which has no handlers.
            Customer tmpCustomer = new Customer();
            this.CopyTo(tmpCustomer);
            // This instance is saved into the temporary first because this line overwrites it with
            // the other customer's values.
            customer.CopyTo(this);
            tmpCustomer.CopyTo(customer);
        }

        /// <summary>
        /// Checks whether the scalar's text parses as an int: null returns false, DBNull's empty
        /// text fails to parse, and a value outside the int range, such as a large bigint, also
        /// fails.
        /// </summary>
        private static bool IsNumeric(Object obj)
        {
            if (obj == null)//文字列がなければ、数値チェック
            {
                return false;
            }

            int num;

            return int.TryParse(obj.ToString(), out num);
        }
    }
}
