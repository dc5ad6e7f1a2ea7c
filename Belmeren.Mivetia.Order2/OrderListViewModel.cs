/*
 * Backs an order search screen: the search criteria live in bindable properties, and Search hands
 * them to an OrderSearcher on a worker thread. It then replaces Orders with the result, which the
 * grid reached through DataPresenter shows. Most commands act on the rows the grid has filtered
 * in, and their CanExecute checks read IsWorking, the grid records and per-row flags, so
 * RaiseCanExecuteChanged re-queries every command after a selection change, a row edit or a new
 * result set. Setting OperatorInfo sets the title and runs Clear, which resets the criteria and
 * reloads the pattern, driver and operator lists for that operator. Bulk operations set IsWorking
 * and a wait cursor while they run, which disables the commands and stops the per-row change
 * handler from re-querying them row by row. The detail, bill and contact commands open further
 * windows or send Livet transition messages that carry the current row and a snapshot of the
 * filtered rows.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Infragistics.Windows.Controls;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Reporting;
using Livet;
using Livet.Commands;
using Livet.Messaging;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Reports;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;
using Application=System.Windows.Application;

namespace Belmeren.Mivetia.Order2 {
  public sealed class OrderListViewModel: Windows.BaseViewModel {
    #region コンストラクタ

    public OrderListViewModel() {
      // Orders is created here so the grid binds to a real collection before the first search;
      // Clear later empties this same instance rather than replacing it.
      Orders = new ObservableCollection<OrderRow>();
      DateTypes = new ObservableCollection<DateType>() {
        new DateType() { Type = SearchDateType.Regist, Name = "登録日" },
        new DateType() { Type = SearchDateType.Receipt, Name = "稼働日 (引取予定日)" },
        new DateType() { Type = SearchDateType.Deliver, Name = "配送完了日" },
        new DateType() { Type = SearchDateType.Account, Name = "請求基準日" }
      };
      // The default date kind is the first entry, the registration date; Clear restores the same
      // default with the same index.
      DateType = DateTypes[0];
      // Assigning false runs the IsCharter setter, which fills ServiceName and the four charter
      // price labels with their non-charter texts before any view reads them.
      IsCharter = false;
      IsUseOrderTag1 = false;
      IsUseYamatoB2 = false;
      // Everything taken from SystemInfo is read only when it has an instance; without one, the
      // labels, ChargeNames and Branches stay null and IsUseOrderTag1 and IsUseYamatoB2 keep the
      // false set just above.
      if (SystemInfo.HasInstance) {
        IsUseCarNumberContact = SystemInfo.IsSyveRa;
        IsUseOrderTag1 = SystemInfo.IsUseOrderTag1;
        OrderTag1Name = SystemInfo.OrderTag1Name;
        IsUseYamatoB2 = SystemInfo.IsUseYamatoB2;
        // The same setting picks the label pair here and is also copied to UseHomeDelivery further
        // down, so the labels and that flag always agree after construction.
        if (SystemInfo.UseHomeDelivery) {
          AdvanceOtherName = "宅配料金(立替)";
          SalesOtherName = "宅配料金";
        }
        else {
          AdvanceOtherName = "その他料金(立替)";
          SalesOtherName = "その他料金";
        }
        // Driver 1 uses the configured extra-charge names unchanged, and drivers 2 to 5 reuse them
        // with a numbered suffix. For example, if DriverBillExtraCharge2 is "X", then
        // Driver4Extra2Name becomes "X (4)".
        Driver1Extra1Name = SystemInfo.DriverBillExtraCharge1;
        Driver1Extra2Name = SystemInfo.DriverBillExtraCharge2;
        Driver1Extra3Name = SystemInfo.DriverBillExtraCharge3;
        Driver1Extra4Name = SystemInfo.DriverBillExtraCharge4;
        Driver2Extra1Name = SystemInfo.DriverBillExtraCharge1 + " (2)";
        Driver2Extra2Name = SystemInfo.DriverBillExtraCharge2 + " (2)";
        Driver2Extra3Name = SystemInfo.DriverBillExtraCharge3 + " (2)";
        Driver2Extra4Name = SystemInfo.DriverBillExtraCharge4 + " (2)";
        Driver3Extra1Name = SystemInfo.DriverBillExtraCharge1 + " (3)";
        Driver3Extra2Name = SystemInfo.DriverBillExtraCharge2 + " (3)";
        Driver3Extra3Name = SystemInfo.DriverBillExtraCharge3 + " (3)";
        Driver3Extra4Name = SystemInfo.DriverBillExtraCharge4 + " (3)";
        Driver4Extra1Name = SystemInfo.DriverBillExtraCharge1 + " (4)";
        Driver4Extra2Name = SystemInfo.DriverBillExtraCharge2 + " (4)";
        Driver4Extra3Name = SystemInfo.DriverBillExtraCharge3 + " (4)";
        Driver4Extra4Name = SystemInfo.DriverBillExtraCharge4 + " (4)";
        Driver5Extra1Name = SystemInfo.DriverBillExtraCharge1 + " (5)";
        Driver5Extra2Name = SystemInfo.DriverBillExtraCharge2 + " (5)";
        Driver5Extra3Name = SystemInfo.DriverBillExtraCharge3 + " (5)";
        Driver5Extra4Name = SystemInfo.DriverBillExtraCharge4 + " (5)";
        CarNumber2Caption = SystemInfo.CarNumber2Caption;
        ChargeNames = new ChargeNamer();
        UseHomeDelivery = SystemInfo.UseHomeDelivery;
        UseSeekingCar = SystemInfo.UseSeekingCar;
        // The created branch list gets a default-constructed Branch inserted at index 0, so the
        // bound list starts with that blank entry ahead of the real branches.
        var branches = Belmeren.Mivetia.Common.Branches.Create();
        branches.Insert(0, new Branch());
        Branches = branches;
      }
    }

    #endregion

    #region プロパティ

    /// <summary>
    /// 当て名用のラベル
    /// </summary>
    private string _AdvanceOtherName;
    /// <summary>
    /// The label for the advance-paid other charge; the constructor picks its text from the
    /// home-delivery setting.
    /// </summary>
    public string AdvanceOtherName {
      get { return _AdvanceOtherName; }
      set { RaisePropertyChangedIfSet(ref _AdvanceOtherName, value); }
    }

    private ObservableCollection<Branch> _Branches;
    /// <summary>
    /// 営業所
    /// </summary>
    public ObservableCollection<Branch> Branches {
      get { return _Branches; }
      set { RaisePropertyChangedIfSet(ref _Branches, value); }
    }

    /// <summary>
    /// 専属車の補助名称
    /// </summary>
    private string _CarNumber2Caption;
    public string CarNumber2Caption {
      get { return _CarNumber2Caption; }
      set { RaisePropertyChangedIfSet(ref _CarNumber2Caption, value); }
    }

    /// <summary>
    /// 課税区分のリスト
    /// </summary>
    private ChargeNamer _ChargeNames;
    public ChargeNamer ChargeNames {
      get { return _ChargeNames; }
      set { RaisePropertyChangedIfSet(ref _ChargeNames, value); }
    }

    /// <summary>
    /// 常駐便月極金額に関するダミーのラベル
    /// </summary>
    private string _CharterMonthPriceName;
    public string CharterMonthPriceName {
      get { return _CharterMonthPriceName; }
      set { RaisePropertyChangedIfSet(ref _CharterMonthPriceName, value); }
    }

    /// <summary>
    /// 常駐便超過(距離)に関するダミーのラベル
    /// </summary>
    private string _CharterOverDistanceName;
    public string CharterOverDistanceName {
      get { return _CharterOverDistanceName; }
      set { RaisePropertyChangedIfSet(ref _CharterOverDistanceName, value); }
    }

    /// <summary>
    /// 常駐便超過(時間)に関するダミーのラベル
    /// </summary>
    private string _CharterOverTimeName;
    public string CharterOverTimeName {
      get { return _CharterOverTimeName; }
      set { RaisePropertyChangedIfSet(ref _CharterOverTimeName, value); }
    }

    /// <summary>
    /// 常駐便一便金額に関するダミーのラベル
    /// </summary>
    private string _CharterSinglePriceName;
    public string CharterSinglePriceName {
      get { return _CharterSinglePriceName; }
      set { RaisePropertyChangedIfSet(ref _CharterSinglePriceName, value); }
    }

    /// <summary>
    /// 依頼主の取引先コード
    /// </summary>
    private string _CustomerCode;
    /// <summary>
    /// Besides storing the code, the setter keeps IsClientCustomer in step with whether a code is
    /// present.
    /// </summary>
    public string CustomerCode {
      get { return _CustomerCode; }
      set {
        if (_CustomerCode != value) {
          // IsClientCustomer is switched on only when a code appears where there was none, and
          // switched off only when it is cleared. Going from "A" to "B" leaves the flag as the
          // user last set it, and going from null to "" changes nothing because both count as
          // empty.
          if (string.IsNullOrEmpty(_CustomerCode) && !string.IsNullOrEmpty(value)) {
            IsClientCustomer = true;
          }
          if (!string.IsNullOrEmpty(_CustomerCode) && string.IsNullOrEmpty(value)) {
            IsClientCustomer = false;
          }
          // The field is written after the flag logic, because both checks compare the old value
          // in _CustomerCode with the incoming one.
          _CustomerCode = value;
          RaisePropertyChanged();
        }
      }
    }

    /// <summary>
    /// 会社コード
    /// </summary>
    private string _CustomerGroupCode;
    public string CustomerGroupCode {
      get { return _CustomerGroupCode; }
      set { RaisePropertyChangedIfSet(ref _CustomerGroupCode, value); }
    }

    /// <summary>
    /// 取引先名
    /// </summary>
    private string _CustomerName;
    public string CustomerName {
      get { return _CustomerName; }
      set { RaisePropertyChangedIfSet(ref _CustomerName, value); }
    }

    /// <summary>
    /// 取引先カナ
    /// </summary>
    private string _CustomerKana;
    public string CustomerKana {
      get { return _CustomerKana; }
      set { RaisePropertyChangedIfSet(ref _CustomerKana, value); }
    }

    /// <summary>
    /// 取引先電話番号
    /// </summary>
    private string _CustomerTelephone;
    public string CustomerTelephone {
      get { return _CustomerTelephone; }
      set { RaisePropertyChangedIfSet(ref _CustomerTelephone, value); }
    }

    /// <summary>
    /// チェックされた日付種類
    /// </summary>
    private DateType _DateType;
    /// <summary>
    /// Search compares DateType.Type against each SearchDateType to decide which one of the four
    /// date flags it passes as true.
    /// </summary>
    public DateType DateType {
      get { return _DateType; }
      set { RaisePropertyChangedIfSet(ref _DateType, value); }
    }

    /// <summary>
    /// 日付の種類
    /// </summary>
    private ObservableCollection<DateType> _DateTypes;
    public ObservableCollection<DateType> DateTypes {
      get { return _DateTypes; }
      set { RaisePropertyChangedIfSet(ref _DateTypes, value); }
    }

    /// <summary>
    /// 運転手
    /// </summary>
    private Driver _Driver;
    /// <summary>
    /// Unlike most properties here, the setter raises PropertyChanged even when the same driver is
    /// assigned again.
    /// </summary>
    public Driver Driver {
      get { return _Driver; }
      set { _Driver = value; RaisePropertyChanged(); }
    }

    /// <summary>
    /// 付帯料金名称
    /// </summary>
    private string _Driver1Extra1Name;
    /// <summary>
    /// The twenty extra-charge name properties, for drivers 1 to 5 with four charges each, are
    /// filled once in the constructor and never change afterwards in this class.
    /// </summary>
    public string Driver1Extra1Name {
      get { return _Driver1Extra1Name; }
      set { RaisePropertyChangedIfSet(ref _Driver1Extra1Name, value); }
    }
    private string _Driver1Extra2Name;
    public string Driver1Extra2Name {
      get { return _Driver1Extra2Name; }
      set { RaisePropertyChangedIfSet(ref _Driver1Extra2Name, value); }
    }
    private string _Driver1Extra3Name;
    public string Driver1Extra3Name {
      get { return _Driver1Extra3Name; }
      set { RaisePropertyChangedIfSet(ref _Driver1Extra3Name, value); }
    }
    private string _Driver1Extra4Name;
    public string Driver1Extra4Name {
      get { return _Driver1Extra4Name; }
      set { RaisePropertyChangedIfSet(ref _Driver1Extra4Name, value); }
    }
    private string _Driver2Extra1Name;
    public string Driver2Extra1Name {
      get { return _Driver2Extra1Name; }
      set { RaisePropertyChangedIfSet(ref _Driver2Extra1Name, value); }
    }
    private string _Driver2Extra2Name;
    public string Driver2Extra2Name {
      get { return _Driver2Extra2Name; }
      set { RaisePropertyChangedIfSet(ref _Driver2Extra2Name, value); }
    }
    private string _Driver2Extra3Name;
    public string Driver2Extra3Name {
      get { return _Driver2Extra3Name; }
      set { RaisePropertyChangedIfSet(ref _Driver2Extra3Name, value); }
    }
    private string _Driver2Extra4Name;
    public string Driver2Extra4Name {
      get { return _Driver2Extra4Name; }
      set { RaisePropertyChangedIfSet(ref _Driver2Extra4Name, value); }
    }
    private string _Driver3Extra1Name;
    public string Driver3Extra1Name {
      get { return _Driver3Extra1Name; }
      set { RaisePropertyChangedIfSet(ref _Driver3Extra1Name, value); }
    }
    private string _Driver3Extra2Name;
    public string Driver3Extra2Name {
      get { return _Driver3Extra2Name; }
      set { RaisePropertyChangedIfSet(ref _Driver3Extra2Name, value); }
    }
    private string _Driver3Extra3Name;
    public string Driver3Extra3Name {
      get { return _Driver3Extra3Name; }
      set { RaisePropertyChangedIfSet(ref _Driver3Extra3Name, value); }
    }
    private string _Driver3Extra4Name;
    public string Driver3Extra4Name {
      get { return _Driver3Extra4Name; }
      set { RaisePropertyChangedIfSet(ref _Driver3Extra4Name, value); }
    }
    private string _Driver4Extra1Name;
    public string Driver4Extra1Name {
      get { return _Driver4Extra1Name; }
      set { RaisePropertyChangedIfSet(ref _Driver4Extra1Name, value); }
    }
    private string _Driver4Extra2Name;
    public string Driver4Extra2Name {
      get { return _Driver4Extra2Name; }
      set { RaisePropertyChangedIfSet(ref _Driver4Extra2Name, value); }
    }
    private string _Driver4Extra3Name;
    public string Driver4Extra3Name {
      get { return _Driver4Extra3Name; }
      set { RaisePropertyChangedIfSet(ref _Driver4Extra3Name, value); }
    }
    private string _Driver4Extra4Name;
    public string Driver4Extra4Name {
      get { return _Driver4Extra4Name; }
      set { RaisePropertyChangedIfSet(ref _Driver4Extra4Name, value); }
    }
    private string _Driver5Extra1Name;
    public string Driver5Extra1Name {
      get { return _Driver5Extra1Name; }
      set { RaisePropertyChangedIfSet(ref _Driver5Extra1Name, value); }
    }
    private string _Driver5Extra2Name;
    public string Driver5Extra2Name {
      get { return _Driver5Extra2Name; }
      set { RaisePropertyChangedIfSet(ref _Driver5Extra2Name, value); }
    }
    private string _Driver5Extra3Name;
    public string Driver5Extra3Name {
      get { return _Driver5Extra3Name; }
      set { RaisePropertyChangedIfSet(ref _Driver5Extra3Name, value); }
    }
    private string _Driver5Extra4Name;
    public string Driver5Extra4Name {
      get { return _Driver5Extra4Name; }
      set { RaisePropertyChangedIfSet(ref _Driver5Extra4Name, value); }
    }

    /// <summary>
    /// 運転手コード
    /// </summary>
    private string _DriverCode;
    /// <summary>
    /// Passed to the searcher as given; IsClosing and Clear reset it to null.
    /// </summary>
    public string DriverCode {
      get { return _DriverCode; }
      set { RaisePropertyChangedIfSet(ref _DriverCode, value); }
    }

    /// <summary>
    /// 運転手のリスト
    /// </summary>
    private ObservableCollection<Driver> _Drivers;
    public ObservableCollection<Driver> Drivers {
      get { return _Drivers; }
      // Replaced wholesale by Clear when the lists are reloaded, and always raises PropertyChanged
      // so the view rebinds to the new collection.
      set { _Drivers = value; RaisePropertyChanged(); }
    }

    /// <summary>
    /// 帳票出力オペレーターの依頼主を表示します。
    /// </summary>
    private bool _HasOrderCode;
    /// <summary>
    /// Kept true exactly when OrderCode is non-empty; the OrderCode setter is the one that writes
    /// it.
    /// </summary>
    public bool HasOrderCode {
      get { return _HasOrderCode; }
      set { RaisePropertyChangedIfSet(ref _HasOrderCode, value); }
    }

    private bool _IsAccountCustomer;
    public bool IsAccountCustomer {
      get { return _IsAccountCustomer; }
      set { RaisePropertyChangedIfSet(ref _IsAccountCustomer, value); }
    }

    private bool _IsArrange;
    public bool IsArrange {
      get { return _IsArrange; }
      // Each status flag setter re-queries both the all-status commands, because their CanExecute
      // read these flags and would otherwise show stale enabled states.
      set { RaisePropertyChangedIfSet(ref _IsArrange, value);
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    /// <summary>
    /// チャーター便検索が有効かを取得/設定します。
    /// </summary>
    private bool _IsCharter;
    /// <summary>
    /// Search passes this flag to the searcher, and the setter also switches the service and price
    /// labels between their charter and non-charter texts.
    /// </summary>
    public bool IsCharter {
      get { return _IsCharter; }
      set {
        // The field is assigned and change-notified on every set, so the labels below are
        // rewritten even when the value is unchanged.
        _IsCharter = value;
        RaisePropertyChanged();
        // 特有のチェックをしているものがあるので、ここで実装
        if (value) {
          ServiceName = "常駐便名";
          CharterMonthPriceName = "常駐便月極金額";
          CharterSinglePriceName = "常駐便一便金額";
          CharterOverDistanceName = "常駐便超過(距離)";
          CharterOverTimeName = "常駐便超過(時間)";
        }
        else {
          ServiceName = "定期便名";
          CharterMonthPriceName = "定期便月極金額";
          CharterSinglePriceName = "定期便一便金額";
          CharterOverDistanceName = "定期便超過(距離)";
          CharterOverTimeName = "定期便超過(時間)";
        }
      }
    }

    private bool _IsClientCustomer;
    public bool IsClientCustomer {
      get { return _IsClientCustomer; }
      set { RaisePropertyChangedIfSet(ref _IsClientCustomer, value); }
    }

    private bool _IsClosing;
    public bool IsClosing {
      get { return _IsClosing; }
      set {
        // The reset below tests the stored field rather than a change, so it runs on every
        // assignment of true, including a repeat one.
        RaisePropertyChangedIfSet(ref _IsClosing, value);
        // 請求済みの検索以外は不可能なので以下を実行する
        if (_IsClosing) {
          // After this block, IsFixed is the only status flag left on, and the pattern, driver,
          // driver code and operator filters are cleared. Each flag assignment goes through its
          // setter, so the all-status commands are re-queried as well.
          IsNotYet = false;
          IsArrange = false;
          IsReserve = false;
          IsWaitJoint = false;
          IsReceipt = false;
          IsDeliver = false;
          IsJoint = false;
          IsFinish = false;
          IsFixed = true;
          PatternInfo = null;
          Driver = null;
          DriverCode = null;
          Operator = null;
        }
      }
    }

    private bool _IsDeliver;
    public bool IsDeliver {
      get { return _IsDeliver; }
      set { RaisePropertyChangedIfSet(ref _IsDeliver, value);
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    private bool _IsDeliverCustomer;
    public bool IsDeliverCustomer {
      get { return _IsDeliverCustomer; }
      set { RaisePropertyChangedIfSet(ref _IsDeliverCustomer, value); }
    }

    private bool _IsFinish;
    public bool IsFinish {
      get { return _IsFinish; }
      set { RaisePropertyChangedIfSet(ref _IsFinish, value); 
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    private bool _IsFixed;
    public bool IsFixed {
      get { return _IsFixed; }
      set { RaisePropertyChangedIfSet(ref _IsFixed, value);
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    private bool _IsHomeDelivery;
    public bool IsHomeDelivery {
      get { return _IsHomeDelivery; }
      set { RaisePropertyChangedIfSet(ref _IsHomeDelivery, value); }
    }

    private bool _IsJoint;
    public bool IsJoint {
      get { return _IsJoint; }
      set { RaisePropertyChangedIfSet(ref _IsJoint, value);
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    private bool _IsNotYet;
    public bool IsNotYet {
      get { return _IsNotYet; }
      set { RaisePropertyChangedIfSet(ref _IsNotYet, value);
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    private bool _IsReceipt;
    public bool IsReceipt {
      get { return _IsReceipt; }
      set { RaisePropertyChangedIfSet(ref _IsReceipt, value);
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    private bool _IsReceiptCustomer;
    public bool IsReceiptCustomer {
      get { return _IsReceiptCustomer; }
      set { RaisePropertyChangedIfSet(ref _IsReceiptCustomer, value); }
    }

    private bool _IsRegular;
    public bool IsRegular {
      get { return _IsRegular; }
      set { RaisePropertyChangedIfSet(ref _IsRegular, value); }
    }

    private bool _IsReserve;
    public bool IsReserve {
      get { return _IsReserve; }
      set { RaisePropertyChangedIfSet(ref _IsReserve, value);
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    private bool _IsSeekingCar;
    public bool IsSeekingCar {
      get { return _IsSeekingCar; }
      set { RaisePropertyChangedIfSet(ref _IsSeekingCar, value);
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    private bool _IsSpot;
    public bool IsSpot {
      get { return _IsSpot; }
      set { RaisePropertyChangedIfSet(ref _IsSpot, value); }
    }

    private bool _IsSpotAndRegular;
    public bool IsSpotAndRegular {
      get { return _IsSpotAndRegular; }
      set { RaisePropertyChangedIfSet(ref _IsSpotAndRegular, value); }
    }

    private bool _IsStopAtCustomer;
    public bool IsStopAtCustomer {
      get { return _IsStopAtCustomer; }
      set { RaisePropertyChangedIfSet(ref _IsStopAtCustomer, value); }
    }

    private bool _IsUseCarNumberContact;
    public bool IsUseCarNumberContact {
      get { return _IsUseCarNumberContact; }
      set { RaisePropertyChangedIfSet(ref _IsUseCarNumberContact, value); }
    }

    private bool _IsUseOrderTag1;
    public bool IsUseOrderTag1 {
      get { return _IsUseOrderTag1; }
      set { _IsUseOrderTag1 = value; RaisePropertyChanged(); }
    }

    private bool _IsUseYamatoB2;
    public bool IsUseYamatoB2 {
      get { return _IsUseYamatoB2; }
      set { RaisePropertyChangedIfSet(ref _IsUseYamatoB2, value); }
    }

    private bool _IsWaitJoint;
    public bool IsWaitJoint {
      get { return _IsWaitJoint; }
      set { RaisePropertyChangedIfSet(ref _IsWaitJoint, value);
        AllCheckStatusCommand.RaiseCanExecuteChanged();
        AllUnheckStatusCommand.RaiseCanExecuteChanged();
      }
    }

    /// <summary>
    /// オペレーター
    /// </summary>
    private Operator _Operator;
    /// <summary>
    /// Search uses only its Id, and falls back to 0 when no operator is selected.
    /// </summary>
    public Operator Operator {
      get { return _Operator; }
      set { _Operator = value; RaisePropertyChanged(); }
    }

    /// <summary>
    /// オペレータ情報を取得/設定します。
    /// システム用の運転手および用係者はリストには含まれません。
    /// </summary>
    public override OperatorInfo OperatorInfo {
      // Setting OperatorInfo has side effects: SetTitle rebuilds the window title from it, and
      // Clear then resets every criterion and reloads the patterns, drivers and operators scoped
      // to it.
      get { return _OperatorInfo; }
      set {
        _OperatorInfo = value;
        RaisePropertyChanged();
        // 親の情報を引き継いで設定
        SetTitle();
        // 担当者の変更により、日付、定期便、パターンンをクリアしておく
        Clear();
      }
    }

    /// <summary>
    /// オペレーターのリスト
    /// </summary>
    private ObservableCollection<Operator> _Operators;
    public ObservableCollection<Operator> Operators {
      get { return _Operators; }
      set { _Operators = value; RaisePropertyChanged(); }
    }

    /// <summary>
    /// 選択中の行
    /// </summary>
    private OrderRow _Order;
    public OrderRow Order {
      get { return _Order; }
      set {
        // The row is stored and announced before the listener is attached, so bindings see the new
        // selection even if attaching the listener fails.
        _Order = value; RaisePropertyChanged();
        // IsChecked監視開始
        if (_Order != null) {
          // A new weak listener is created on each non-null selection. It re-queries the commands
          // when the row's check mark, Tag1 or one of its four editable charge fields changes.
          var watcher = new Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener(_Order);
          watcher.Add("IsChecked", OnOrderPropertyChanged);
          watcher.Add("Tag1", OnOrderPropertyChanged);
          watcher.Add("基本料金_変更可", OnOrderPropertyChanged);
          watcher.Add("常駐便一便金額_変更可", OnOrderPropertyChanged);
          watcher.Add("顧客値引_変更可", OnOrderPropertyChanged);
          watcher.Add("高速料金_立替_変更可", OnOrderPropertyChanged);
          // 親プロパティの監視変更はせず、コネクションに登録
          CompositeDisposable.Add(watcher);
        }
        // 出来ることと出来ないことが分かれたので
        RaiseCanExecuteChanged();
      }
    }

    /// <summary>
    /// 依頼主コード
    /// </summary>
    private string _OrderCode;
    public string OrderCode {
      get { return _OrderCode; }
      // The setter keeps HasOrderCode in step with whether a code is present.
      set { RaisePropertyChangedIfSet(ref _OrderCode, value); 
        // 依頼主フラグの処理を実装
        this.HasOrderCode = !string.IsNullOrEmpty(_OrderCode);
      }
    }
    private string[] _OrderCodes;
    /// <summary>
    /// OrderCodes can only be set from inside the class; OrderCodeCount and Clear are what change
    /// it.
    /// </summary>
    public string[] OrderCodes {
      get { return _OrderCodes; }
      private set { _OrderCodes = value; RaisePropertyChanged(); }
    }
    private int _OrderCodeCount;
    public int OrderCodeCount {
      get { return _OrderCodeCount; }
      // With a count above 1, OrderCodes becomes OrderCode split at each carriage return, so
      // "A\rB" gives ["A", "B"]. A count of 0 or 1 sets OrderCodes to null, which leaves the
      // searcher only the single OrderCode.
      set {
        RaisePropertyChangedIfSet(ref _OrderCodeCount, value);
        if (_OrderCodeCount > 1) {
          this.OrderCodes = this.OrderCode.Split('\r');
        }
        else {
          this.OrderCodes = null;
        }
      }
    }

    public int OrderCount {
      // Counts the whole Orders collection, not the filtered-in rows, and returns 0 while Orders
      // is null; CanDetail, CanPrint, CanExportB2 and Update test it.
      get {
        int count = 0;
        if (Orders != null) {
          count = Orders.Count;
        }
        return count;
      }
    }

    /// <summary>
    /// 伝票リスト
    /// </summary>
    private ObservableCollection<OrderRow> _Orders;
    public ObservableCollection<OrderRow> Orders {
      get { return _Orders; }
      set {
        // The previous collection is emptied on the UI dispatcher before it is replaced. Any
        // window still holding it, such as the OriginOrders given to a detail form, sees it become
        // empty. If there is no UI dispatcher, the old collection is left as it is.
        if (_Orders != null) {
          DispatcherHelper.UIDispatcher?.Invoke(() => _Orders.Clear());
        }
        _Orders = value; RaisePropertyChanged();
        // 出来ることと出来ないことが分かれたので
        RaiseCanExecuteChanged();
      }
    }

    /// <summary>
    /// 任意項目1（当日便）の名称を取得/設定
    /// </summary>
    private string _OrderTag1Name;
    /// <summary>
    /// 任意項目1（当日便）の名称を取得/設定
    /// </summary>
    public string OrderTag1Name {
      get { return _OrderTag1Name; }
      set { RaisePropertyChangedIfSet(ref _OrderTag1Name, value); }
    }

    /// <summary>
    /// パターン
    /// </summary>
    private PatternInfo _PatternInfo;
    /// <summary>
    /// Passed to the searcher as the pattern filter; Clear and IsClosing set it to null.
    /// </summary>
    public PatternInfo PatternInfo {
      get { return _PatternInfo; }
      set { _PatternInfo = value; RaisePropertyChanged(); }
    }

    /// <summary>
    /// パターンリスト
    /// </summary>
    private ObservableCollection<PatternInfo> _Patterns;
    public ObservableCollection<PatternInfo> Patterns {
      get { return _Patterns; }
      set { _Patterns = value; RaisePropertyChanged(); }
    }

    private DateTime _FromDate;
    public DateTime FromDate {
      get { return _FromDate; }
      set {
        // The time part is dropped, so any time on the chosen day becomes midnight. Both date
        // errors are cleared first, so only the check below decides which message, if any, is
        // left.
        _FromDate = value.Date;
        _errors["FromDate"] = null;
        _errors["ToDate"] = null;
        // The error is reported on the field being edited. For example, setting FromDate to day 10
        // while ToDate is day 1 flags FromDate. Moving ToDate later runs the ToDate setter, which
        // clears both entries again.
        if (_FromDate > _ToDate) {
          _errors["FromDate"] = "開始日が終了日以後に設定されてます。";
        }
        else {
          // When the base indexer still reports text for ToDate, ToDate is reassigned to itself so
          // that its setter runs its own check again against the new start date.
          if (!string.IsNullOrEmpty(base["ToDate"])) {
            ToDate = ToDate;
          }
        }
        // SearchCommand is re-queried because CanSearch refuses to run while base.Error holds
        // text. Both dates are announced because an edit to either one can change the error shown
        // on the other.
        SearchCommand.RaiseCanExecuteChanged();
        RaisePropertyChanged("FromDate");
        RaisePropertyChanged("ToDate");
      }
    }

    private DateTime _ToDate;
    public DateTime ToDate {
      get { return _ToDate; }
      set {
        // This mirrors FromDate: the value is truncated to its date, both errors are reset, and a
        // reversed range is reported on ToDate, since ToDate is the field being edited.
        _ToDate = value.Date;
        _errors["FromDate"] = null;
        _errors["ToDate"] = null;
        if (_FromDate > _ToDate) {
          _errors["ToDate"] = "終了日が開始日以前に設定されてます。";
        }
        else {
          if (!string.IsNullOrEmpty(base["ToDate"])) {
            FromDate = FromDate;
          }
        }
        SearchCommand.RaiseCanExecuteChanged();
        RaisePropertyChanged("FromDate");
        RaisePropertyChanged("ToDate");
      }
    }

    private DateTime _RegistFromDate;
    public DateTime RegistFromDate {
      get { return _RegistFromDate; }
      set {
        // The registration-date range follows the same pattern as FromDate and ToDate, with its
        // own pair of error keys.
        _RegistFromDate = value.Date;
        _errors["RegistFromDate"] = null;
        _errors["RegistToDate"] = null;
        if (_RegistFromDate > _RegistToDate) {
          _errors["RegistFromDate"] = "開始日が終了日以後に設定されてます。";
        }
        else {
          if (!string.IsNullOrEmpty(base["RegistToDate"])) {
            RegistToDate = RegistToDate;
          }
        }
        SearchCommand.RaiseCanExecuteChanged();
        RaisePropertyChanged("RegistFromDate");
        RaisePropertyChanged("RegistToDate");
      }
    }

    private DateTime _RegistToDate;
    public DateTime RegistToDate {
      get { return _RegistToDate; }
      set {
        // Unlike RegistFromDate, this setter announces the change through
        // RaisePropertyChangedIfSet before validating, and then announces both dates again at the
        // end.
        RaisePropertyChangedIfSet(ref _RegistToDate, value.Date);
        _errors["RegistFromDate"] = null;
        _errors["RegistToDate"] = null;
        if (_RegistFromDate > _RegistToDate) {
          _errors["RegistToDate"] = "終了日が開始日以前に設定されてます。";
        }
        else {
          if (!string.IsNullOrEmpty(base["_RegistFromDate"])) {
            RegistFromDate = RegistFromDate;
          }
        }
        SearchCommand.RaiseCanExecuteChanged();
        RaisePropertyChanged("RegistFromDate");
        RaisePropertyChanged("RegistToDate");
      }
    }

    /// <summary>
    /// その他料金に関するダミーのラベル
    /// </summary>
    private string _SalesOtherName;
    public string SalesOtherName {
      get { return _SalesOtherName; }
      set { RaisePropertyChangedIfSet(ref _SalesOtherName, value); }
    }

    /// <summary>
    /// 便名に関するダミーのラベル
    /// </summary>
    private string _ServiceName;
    /// <summary>
    /// Holds either the charter or the non-charter service-name text; only the IsCharter setter
    /// writes it.
    /// </summary>
    public string ServiceName {
      get { return _ServiceName; }
      set { RaisePropertyChangedIfSet(ref _ServiceName, value); }
    }

    private bool _UseHomeDelivery;
    public bool UseHomeDelivery {
      get { return _UseHomeDelivery; }
      set { RaisePropertyChangedIfSet(ref _UseHomeDelivery, value); }
    }

    private bool _UseSeekingCar;
    public bool UseSeekingCar {
      get { return _UseSeekingCar; }
      set { RaisePropertyChangedIfSet(ref _UseSeekingCar, value); }
    }

    #endregion

    #region イベント

    /// <summary>
    /// Connected to each selected row through the weak listener in the Order setter; each watched
    /// property change re-evaluates every command.
    /// </summary>
    private void OnOrderPropertyChanged(object sender, EventArgs e) {
      // 中ではCommandを使っているので、増殖しないように
      if (!IsWorking) {
        RaiseCanExecuteChanged();
      }
    }

    #endregion

    #region コマンド

    //--------------------------------------------------

    private ViewModelCommand _AllCheckCommand;
    /// <summary>
    /// Every command is created lazily on first access to its getter, so RaiseCanExecuteChanged and
    /// the flag setters may safely touch commands the view has not bound yet.
    /// </summary>
    public ViewModelCommand AllCheckCommand {
      get {
        if (_AllCheckCommand == null)
          _AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck);
        return _AllCheckCommand;
      }
    }

    /// <summary>
    /// Enabled only while idle, with grid records present and at least one filtered-in row
    /// unchecked, so the command greys out once everything visible is already checked.
    /// </summary>
    private bool CanAllCheck() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      return DataPresenter.GetFilteredInItems<OrderRow>().Any(row => !row.IsChecked);
    }

    private void AllCheck() {
      try {
        Mouse.OverrideCursor = Cursors.Wait;
        // IsWorking is raised before the loop so that OnOrderPropertyChanged ignores the IsChecked
        // change on each row, and so that the CanExecute checks reading it report false meanwhile.
        IsWorking = true;
        // Only rows the grid currently lets through its filters are checked; rows hidden by a
        // filter keep their state.
        foreach (var row in DataPresenter.GetFilteredInItems<OrderRow>()) {
          row.IsChecked = true;
        }
        RaiseCanExecuteChanged();
        // Viewの更新を待つ
        DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
      }
      finally {
        // The finally block restores IsWorking and the cursor even if setting a row throws,
        // otherwise the commands would remain disabled.
        IsWorking = false;
        Mouse.OverrideCursor = null;
      }
    }

    //--------------------------------------------------

    private ViewModelCommand _AllCheckStatusCommand;
    public ViewModelCommand AllCheckStatusCommand {
      get {
        if (_AllCheckStatusCommand == null)
          _AllCheckStatusCommand = new ViewModelCommand(AllCheckStatus, CanAllCheckStatus);
        return _AllCheckStatusCommand;
      }
    }

    private bool CanAllCheckStatus() {
      // Enabled while at least one of the ten status flags is off. This includes IsSeekingCar,
      // which Clear resets but IsClosing does not touch.
      return (IsNotYet == false || IsSeekingCar == false || IsArrange == false || IsReserve == false || IsWaitJoint == false || IsReceipt == false || IsDeliver == false || IsJoint == false || IsFinish == false || IsFixed == false);
    }

    private void AllCheckStatus() {
      // Every flag is set through its setter, so each assignment re-queries both all-status
      // commands; after the last one, this command disables and the uncheck command enables.
      IsNotYet = true; 
      IsSeekingCar = true;
      IsArrange = true;
      IsWaitJoint = true;
      IsReserve = true;
      IsReceipt = true;
      IsDeliver = true;
      IsJoint = true;
      IsFinish = true;
      IsFixed = true;
    }

    //--------------------------------------------------

    private ViewModelCommand _AllCheckTag1Command;
    public ViewModelCommand AllCheckTag1Command {
      get {
        if (_AllCheckTag1Command == null)
          _AllCheckTag1Command = new ViewModelCommand(AllCheckTag1, CanAllCheckTag1);
        return _AllCheckTag1Command;
      }
    }

    /// <summary>
    /// Enabled when some filtered-in row has Tag1 off. For example, with 5 visible rows of which 3
    /// are tagged, 5 differs from 3 and the command is enabled; with all 5 tagged it is disabled.
    /// </summary>
    private bool CanAllCheckTag1() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      var items = DataPresenter.GetFilteredInItems<OrderRow>();
      return items.Count() != items.Count(row => row.Tag1);
    }

    private void AllCheckTag1() {
      try {
        // 重いので、mouseをwaitに
        Mouse.OverrideCursor = Cursors.Wait;
        IsWorking = true;
        // This loop follows the same IsWorking, wait-cursor and dispatcher-flush sequence as
        // AllCheck, but sets Tag1 instead of the check mark.
        foreach (var row in DataPresenter.GetFilteredInItems<OrderRow>()) {
          row.Tag1 = true;
        }
        RaiseCanExecuteChanged();
        // Viewの更新を待つ
        DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
      }
      finally {
        IsWorking = false;
        Mouse.OverrideCursor = null;
      }
    }

    //--------------------------------------------------

    private ViewModelCommand _AllUnheckStatusCommand;
    public ViewModelCommand AllUnheckStatusCommand {
      get {
        if (_AllUnheckStatusCommand == null)
          _AllUnheckStatusCommand = new ViewModelCommand(AllUnheckStatus, CanAllUnheckStatus);
        return _AllUnheckStatusCommand;
      }
    }

    /// <summary>
    /// The mirror of CanAllCheckStatus: enabled while at least one of the ten status flags is on.
    /// </summary>
    private bool CanAllUnheckStatus() {
      return (IsNotYet == true || IsSeekingCar == true || IsArrange == true || IsReserve == true || IsWaitJoint == true || IsReceipt == true || IsDeliver == true || IsJoint == true || IsFinish == true || IsFixed == true);
    }

    private void AllUnheckStatus() {
      IsNotYet = false; 
      IsSeekingCar = false;
      IsArrange = false;
      IsReserve = false;
      IsWaitJoint = false;
      IsReceipt = false;
      IsDeliver = false;
      IsJoint = false;
      IsFinish = false;
      IsFixed = false;
    }

    //--------------------------------------------------

    private ViewModelCommand _AllUncheckCommand;
    public ViewModelCommand AllUncheckCommand {
      get {
        if (_AllUncheckCommand == null)
          _AllUncheckCommand = new ViewModelCommand(AllUncheck, CanAllUncheck);
        return _AllUncheckCommand;
      }
    }

    private bool CanAllUncheck() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      // Enabled when at least one filtered-in row is checked; with 4 visible rows, none checked,
      // it stays disabled.
      return DataPresenter.GetFilteredInItems<OrderRow>().Any(row => row.IsChecked);
    }

    private void AllUncheck() {
      try {
        // 重いので、mouseをwaitに
        Mouse.OverrideCursor = Cursors.Wait;
        IsWorking = true;
        foreach (var row in DataPresenter.GetFilteredInItems<OrderRow>()) {
          row.IsChecked = false;
        }
        RaiseCanExecuteChanged();
        // Viewの更新を待つ
        DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
      }
      finally {
        IsWorking = false;
        Mouse.OverrideCursor = null;
      }
    }

    //--------------------------------------------------

    private ViewModelCommand _AllUncheckTag1Command;
    public ViewModelCommand AllUncheckTag1Command {
      get {
        if (_AllUncheckTag1Command == null)
          _AllUncheckTag1Command = new ViewModelCommand(AllUncheckTag1, CanAllUncheckTag1);
        return _AllUncheckTag1Command;
      }
    }

    /// <summary>
    /// Enabled when some filtered-in row has Tag1 on, by comparing the visible count with the count
    /// of untagged rows.
    /// </summary>
    private bool CanAllUncheckTag1() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      var items = DataPresenter.GetFilteredInItems<OrderRow>();
      return items.Count() != items.Count(row => !row.Tag1);
    }

    private void AllUncheckTag1() {
      try {
        // 重いので、mouseをwaitに
        Mouse.OverrideCursor = Cursors.Wait;
        IsWorking = true;
        foreach (var row in DataPresenter.GetFilteredInItems<OrderRow>()) {
          row.Tag1 = false;
        }
        RaiseCanExecuteChanged();
        // Viewの更新を待つ
        DispatcherHelper.UIDispatcher?.Invoke(() => { }, System.Windows.Threading.DispatcherPriority.Background);
      }
      finally {
        IsWorking = false;
        Mouse.OverrideCursor = null;
      }
    }

    //--------------------------------------------------

    private ViewModelCommand _BillCommand;
    public ViewModelCommand BillCommand {
      get {
        if (_BillCommand == null)
          _BillCommand = new ViewModelCommand(BillExecute, CanBill);
        return _BillCommand;
      }
    }

    private bool CanBill() {
      // Requires only a selected row; the check for the base date is made when the command runs,
      // not here.
      return Order != null;
    }

    private void BillExecute() {
      // Without a billing base date there is nothing to print, so a notice is shown and the
      // command ends.
      if (!Order.請求基準日.HasValue) {
        // SHMessageBoxCheck is the Windows shell box with a "do not show again" option; the last
        // argument is the key under which that choice is remembered, so once suppressed the notice
        // no longer appears.
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "請求基準日が設定されてないため印刷できません。", "請求書印刷", 0, 0, "Belmeren.Mivetia.Order.OrderListViewModel.BillExecute2");
        return;
      }
      NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "選択された伝票単体の請求書を印刷します。\r\n本機能は請求書印刷のみ行い発行登録はされません。", "請求書印刷", 0, 0, "Belmeren.Mivetia.Order.OrderListViewModel.BillExecute");
      // A full order is created from the row's ID and given the row's ChargeTable, so that the
      // bill is built from the charges currently held by the grid row.
      var order = Belmeren.dss.Business.Order.Create(this.Order.伝票ID);
      order.ChargeTable = Order.ChargeTable;
      var bills = Bills.Create(order);
      System.Windows.Window window = new BillDetailWindow() {
        OperatorInfo = this.OperatorInfo,
        Bills = bills,
        Order = order,
      };
      // The bill window is shown modally, and this command returns only when it closes.
      window.ShowDialog();
    }

    //--------------------------------------------------

    private ViewModelCommand _CarNumberContactCommand;
    public ViewModelCommand CarNumberContactCommand {
      get {
        if (_CarNumberContactCommand == null)
          _CarNumberContactCommand = new ViewModelCommand(CarNumberContact, CanCarNumberContact);
        return _CarNumberContactCommand;
      }
    }

    /// <summary>
    /// Requires a checked filtered-in row and the SystemInfo.IsSyveRa setting, the same setting the
    /// constructor copies into IsUseCarNumberContact.
    /// </summary>
    private bool CanCarNumberContact() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      return DataPresenter.GetFilteredInItems<OrderRow>().Any(row => row.IsChecked) && SystemInfo.IsSyveRa;
    }

    private void CarNumberContact() {
      var orders = DataPresenter.GetFilteredInItems<OrderRow>().Where(o => o.IsChecked);
      if (!orders.Any()) {
        return;
      }
      // The contact sheet is addressed to a single client, so a selection spanning more than one
      // 依頼主ID stops here after a notice.
      if (!ValidateMultiClient(orders)) {
        return;
      }
      // Its result is not used: the call only shows a notice when completed or fixed orders are
      // among the selection, and the run carries on either way.
      ValidateFixOrFinishOrder(orders);

      // Taking the first row's client is sound because ValidateMultiClient has already ensured
      // that every checked row shares the same 依頼主ID.
      var client = Customer.Create(orders.First().依頼主ID);
      var details = CarNumberContacts.Create(orders.Select(o => o.伝票ID));

      var carnumber = new CarNumberContactViewModel {
        ClientInfo = client.Name + " 御中\r\nFAX " + PhoneNumber.Format(client.Fax),
        OperatorInfo = OperatorInfo,
        Contacts = details,
        IssueDate = DateTime.Now,
        SenderInfo = OperatorInfo.Sender
      };
      // The view reacts to the message key "CarNumberContactCommand", which must match the
      // messenger action defined in the view.
      Messenger.Raise(new TransitionMessage(carnumber, "CarNumberContactCommand"));
    }

    //--------------------------------------------------

    private ViewModelCommand _ChargeCommand;
    public ViewModelCommand ChargeCommand {
      get {
        if (_ChargeCommand == null)
          _ChargeCommand = new ViewModelCommand(Charge, CanCharge);
        return _ChargeCommand;
      }
    }

    /// <summary>
    /// Enabled when some filtered-in row is both modified and checked; a modified row that is not
    /// checked does not enable it.
    /// </summary>
    private bool CanCharge() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      var list = DataPresenter.GetFilteredInItems<OrderRow>();
      if (list.Any())
        return list.Any(row => (row.IsModified && row.IsChecked));
      return false;
    }

    private void Charge() {
      // Every filtered-in row, not only the checked ones, is passed to OrderRows.UpdateCharge
      // together with the operator's id. Only ChargeCommand is re-queried afterwards.
      OrderRows.UpdateCharge(DataPresenter.GetFilteredInItems<OrderRow>(), OperatorInfo.OperatorId);
      ChargeCommand.RaiseCanExecuteChanged();
    }

    //--------------------------------------------------

    private ViewModelCommand _ClearCommand;
    public ViewModelCommand ClearCommand {
      get {
        if (_ClearCommand == null)
          _ClearCommand = new ViewModelCommand(Clear, CanClear);
        return _ClearCommand;
      }
    }

    /// <summary>
    /// Clearing is allowed at any time except while a bulk operation or search is running.
    /// </summary>
    private bool CanClear() {
      return IsWorking == false;
    }

    //--------------------------------------------------

    private ViewModelCommand _DeleteCommand;
    public ViewModelCommand DeleteCommand {
      get {
        if (_DeleteCommand == null)
          _DeleteCommand = new ViewModelCommand(Delete, CanDelete);
        return _DeleteCommand;
      }
    }

    private bool CanDelete() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      return DataPresenter.GetFilteredInItems<OrderRow>().Any(row => row.IsChecked);
    }

    private void Delete() {
      try {
        // The empty test is made on the filtered-in rows, while the delete below keeps only the
        // checked ones among them.
        var items = DataPresenter.GetFilteredInItems<OrderRow>();
        if (!items.Any()) {
          // Each message box gets its own topmost throw-away owner window, so that it appears
          // above other windows; the owner is closed again as soon as the box returns.
          var owner = new Window(){Topmost = true};
          MessageBox.Show(owner, "対象となる伝票が存在しないため、一括削除は行えません。", "一括削除");
          owner.Close();
          return;
        }
        var confirmOwner = new Window() { Topmost = true };
        // The default button is No, so pressing Enter in this dialog cancels the delete.
        var res = MessageBox.Show(confirmOwner, "現在チェックされている伝票を削除します。よろしいですか?\r\nなお請求済みの伝票は削除できません。修正/確定画面から個別に削除してください。", "一括削除", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No);
        confirmOwner.Close();
        if (res != MessageBoxResult.Yes) {
          return;
        }
        // A count of 0 means nothing was removed, and the user is pointed to billed orders as the
        // likely reason.
        int count = OrderRows.Delete(items.Where(o => o.IsChecked), OperatorInfo.OperatorId);
        if (count == 0) {
          var owner = new Window() { Topmost = true };
          MessageBox.Show(owner, "伝票は削除できませんでした。\r\n請求済み伝票か確認してください。", "一括削除");
          owner.Close();
        }
        else {
          var owner = new Window() { Topmost = true };
          MessageBox.Show(owner, $"{Orders.Count} 件中、請求済み伝票を除く {count} 件の伝票を削除しました。", "一括削除");
          owner.Close();
          // After a successful delete the search is run again, so the grid drops the removed rows
          // instead of keeping stale ones.
          Search();
        }
      }
      catch (Exception ex) {
        // Any failure while deleting is shown with its message in a dialog, captioned with this
        // method's name, instead of escaping the command.
        var owner = new Window() { Topmost = true };
        MessageBox.Show(owner, "伝票の削除に失敗しました。\r\n" + ex.Message, CommonModule.GetCurrentMethodName(MethodInfo.GetCurrentMethod()),
                      MessageBoxButton.OK, MessageBoxImage.Exclamation);
        owner.Close();
      }
    }

    //--------------------------------------------------

    private ViewModelCommand _DetailCommand;
    public ViewModelCommand DetailCommand {
      get {
        if (_DetailCommand == null)
          _DetailCommand = new ViewModelCommand(Detail, CanDetail);
        return _DetailCommand;
      }
    }

    /// <summary>
    /// Needs a non-empty result set and a selected row, because every branch of Detail opens the
    /// selected Order.
    /// </summary>
    private bool CanDetail() {
      if (IsWorking) return false;
      //------------------------------
      return OrderCount != 0 && Order != null;
    }

    private void Detail() {
      Mouse.OverrideCursor = Cursors.Wait;
      try {
        // The row's 伝票種別ID selects the editor. IDs 120 and 121 open the charter form, 130 sends
        // the home-delivery transition message, 150 opens the totals window, and anything else
        // opens the standard order form.
        switch (Order.伝票種別ID) {
          case 120:
          case 121:
            // The forms are disposed with using once their modal dialog closes; the wait cursor is
            // reset in finally even if opening a form throws.
            using (var form = CreateCharterOrderForm()) {
              form.ShowDialog();
            }
            break;
          case 130:
            HomeDeliveryMessage();
            break;
          case 150:
            using (var win = CreateOrderWindow()) {
              win.ShowDialog();
            }
            break;
          default:
            using (var form = CreateOrderForm()) {
              form.ShowDialog();
            }
            break;
        }
      }
      finally {
        Mouse.OverrideCursor = null;
      }
    }

    //--------------------------------------------------

    private ViewModelCommand _ExportB2Command;
    public ViewModelCommand ExportB2Command {
      get {
        if (_ExportB2Command == null)
          _ExportB2Command = new ViewModelCommand(ExportB2, CanExportB2);
        return _ExportB2Command;
      }
    }

    /// <summary>
    /// Requires the Yamato B2 setting, an idle state and a checked row. Unlike the other checks
    /// here, it scans all of Orders rather than only the filtered-in rows.
    /// </summary>
    private bool CanExportB2() {
      bool result = false;
      if (!IsUseYamatoB2) return result;
      if (IsWorking) return result;
      //------------------------------
      if (OrderCount != 0) {
        if (Orders.Any(row => row.IsChecked)) {
          result = true;
        }
      }
      return result;
    }

    private void ExportB2() {
    }

    //--------------------------------------------------

    private ViewModelCommand _ExportCsvCommand;
    public ViewModelCommand ExportCsvCommand {
      get {
        if (_ExportCsvCommand == null)
          _ExportCsvCommand = new ViewModelCommand(ExportCsv, CanExportCsv);
        return _ExportCsvCommand;
      }
    }

    /// <summary>
    /// Enabled when the grid has records and at least one of them passes the filters.
    /// </summary>
    private bool CanExportCsv() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      return DataPresenter.GetFilteredInItems<OrderRow>().Any();
    }

    private void ExportCsv() {
      if (DataPresenter != null) {
        // Writing the CSV is left to XamDataGridSupporter, which is given the grid itself.
        XamDataGridSupporter.ExportCsv(DataPresenter);
      }
    }

    /// <summary>
    /// The base check is combined with a demand for at least one filtered-in row, so an export of
    /// an empty, fully filtered grid is not offered.
    /// </summary>
    protected override bool CanExportExcel() {
      var result = base.CanExportExcel();
      if (result) {
        result = DataPresenter.GetFilteredInItems<OrderRow>().Any();
      }
      return result;
    }

    //--------------------------------------------------

    private ViewModelCommand _FinishCommand;
    public ViewModelCommand FinishCommand {
      get {
        if (_FinishCommand == null)
          _FinishCommand = new ViewModelCommand(Finish, CanFinish);
        return _FinishCommand;
      }
    }

    private bool CanFinish() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      // Enabled when a checked row has 配送状態ID below 50. A checked row at 40 enables this command;
      // a row at 50 enables Fix instead.
      return DataPresenter.GetFilteredInItems<OrderRow>().Any(row => (row.IsChecked && row.配送状態ID < 50));
    }

    private void Finish() {
      // As with Charge, the whole filtered-in set is handed over with the operator's id, and
      // afterwards only this command is re-queried.
      OrderRows.SetFinished(DataPresenter.GetFilteredInItems<OrderRow>(), OperatorInfo.OperatorId);
      FinishCommand.RaiseCanExecuteChanged();
    }

    //--------------------------------------------------

    private ViewModelCommand _FixCommand;
    public ViewModelCommand FixCommand {
      get {
        if (_FixCommand == null)
          _FixCommand = new ViewModelCommand(Fix, CanFix);
        return _FixCommand;
      }
    }

    private bool CanFix() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      // Enabled only for a checked row whose 配送状態ID is exactly 50, so Finish and Fix are never
      // enabled by the same row.
      return DataPresenter.GetFilteredInItems<OrderRow>().Any(row => (row.IsChecked && row.配送状態ID == 50));
    }

    private void Fix() {
      OrderRows.SetFixed(DataPresenter.GetFilteredInItems<OrderRow>(), OperatorInfo.OperatorId);
      FixCommand.RaiseCanExecuteChanged();
    }

    //--------------------------------------------------

    private ViewModelCommand _PrintCommand;
    public ViewModelCommand PrintCommand {
      get {
        if (_PrintCommand == null)
          _PrintCommand = new ViewModelCommand(Print, CanPrint);
        return _PrintCommand;
      }
    }

    /// <summary>
    /// Has the same conditions as CanDetail: a non-empty result set and a selected row.
    /// </summary>
    private bool CanPrint() {
      if (IsWorking) return false;
      //------------------------------
      return OrderCount != 0 && Order != null;
    }

    //--------------------------------------------------

    private ViewModelCommand _SearchCommand;
    public ViewModelCommand SearchCommand {
      get {
        if (_SearchCommand == null)
          _SearchCommand = new ViewModelCommand(Search, CanSearch);
        return _SearchCommand;
      }
    }

    private bool CanSearch() {
      if (IsWorking) return false;
      //------------------------------
      if (string.IsNullOrEmpty(base.Error) == false)
        return false;
      return true;
    }

    //--------------------------------------------------

    private ViewModelCommand _UpdateCommand;
    public ViewModelCommand UpdateCommand {
      get {
        if (_UpdateCommand == null)
          _UpdateCommand = new ViewModelCommand(Update, CanUpdate);
        return _UpdateCommand;
      }
    }

    private bool CanUpdate() {
      if (IsWorking) return false;
      //------------------------------
      if (DataPresenter == null)
        return false;
      if (DataPresenter.Records.Any() == false)
        return false;
      // Enabled when any filtered-in row has at least one of the seven edited-field flags set;
      // Update then writes such rows from all of Orders.
      return DataPresenter.GetFilteredInItems<OrderRow>().Any(o => o.IsModifiedTag1 || o.IsModified伝票備考 || o.IsModified請求備考 || o.IsModified請求基準日 || o.IsModified営業所 || o.IsModified車両番号 || o.IsModified荷台番号);
    }

    private void Update() {
      // With no rows at all there is nothing to write, so the command returns before asking the
      // user.
      if (OrderCount == 0) {
        return;
      }
      var owner = new Window() { Topmost = true };
      var res = MessageBox.Show(
        owner,
        "左端チェックのON/OFFに関わらず、編集した伝票 (請求基準日・備考等) を更新します。\r\nなおこの機能では、料金の更新および「請求済み伝票」の「請求基準日」の更新はできません。よろしいですか?",
        "伝票更新", 
        MessageBoxButton.YesNo,
        MessageBoxImage.None,
        MessageBoxResult.No);
      owner.Close();
      if (res != MessageBoxResult.Yes) {
        return;
      }
      // The rows are taken from all of Orders, whether checked or filtered out, as the
      // confirmation text states, using the same seven flags that CanUpdate tests.
      OrderRows.UpdateValues(Orders.Where(o => o.IsModifiedTag1 || o.IsModified伝票備考 || o.IsModified請求備考 || o.IsModified請求基準日 || o.IsModified営業所 || o.IsModified車両番号 || o.IsModified荷台番号), this.OperatorInfo);
      UpdateCommand.RaiseCanExecuteChanged();
    }

    #endregion

    #region メソッド

    protected override void Dispose(bool disposing) {
      // The base disposal runs first; after that, collections are emptied and references dropped,
      // so that bound views and forms holding these collections let go of the rows.
      base.Dispose(disposing);
      if (disposing) {
        _ClearCommand = null;
        _DetailCommand = null;
        if (DateTypes != null) {
          DateTypes.Clear();
          DateTypes = null;
        }
        _Driver = null;
        if (_Drivers != null) {
          _Drivers.Clear();
          _Drivers = null;
        }
        _Operator = null;
        _OperatorInfo = null;
        _Order = null;
        if (_Orders != null) {
          _Orders.Clear();
          _Orders = null;
        }
        _PatternInfo = null;
        if (_Patterns != null) {
          _Patterns.Clear();
          _Patterns = null;
        }
      }
    }

    /// <summary>
    /// Resets every criterion to its default: spot and regular together, Finish as the only status,
    /// no customer or person filters, and a one-month date range.
    /// </summary>
    private void Clear() {
      OrderCode = null;
      OrderCodes = null;
      // DateTypes must still be populated here; after Dispose has nulled it, calling Clear would
      // fail at this line.
      DateType = DateTypes[0];
      SetDefaultDate();
      IsSpot = false;
      IsRegular = false;
      IsSpotAndRegular = true;
      // Assigning false runs the IsCharter setter, so the labels revert to their non-charter
      // texts.
      IsCharter = false;
      // IsClosing is set to false before the status flags, so its reset, which only runs on true,
      // cannot override the defaults set below.
      IsClosing = false;
      IsNotYet = false;
      IsSeekingCar = false;
      IsArrange = false;
      IsReserve = false;
      IsWaitJoint = false;
      IsReceipt = false;
      IsDeliver = false;
      IsFinish = true;
      IsJoint = false;
      IsFixed = false;
      // Setting CustomerCode to null only turns IsClientCustomer off when a code was present, so
      // the next line clears the flag explicitly in every case.
      CustomerCode = null;
      IsClientCustomer = false;
      IsReceiptCustomer = false;
      IsDeliverCustomer = false;
      IsStopAtCustomer = false;
      IsAccountCustomer = false;
      CustomerGroupCode = null;
      CustomerName = null;
      CustomerKana = null;
      CustomerTelephone = null;
      PatternInfo = null;
      Driver = null;
      DriverCode = null;
      Operator = null;
      // Orders is emptied in place when it exists, so bindings and forms keep the same instance; a
      // new collection is created only when it is null.
      if (Orders == null) {
        Orders = new ObservableCollection<OrderRow>();
      }
      else {
        Orders.Clear();
      }
      // SystemInfoはシステム共用でopt_idが欠落するとエラーとなるので、
      // 以降もInstanceがNothingの時はリストを取得しない様にする
      if (!SystemInfo.HasInstance) {
        return;
      }
      // The three lists are reloaded for the current OperatorInfo, which is why setting
      // OperatorInfo ends with Clear.
      Patterns = PatternInfos.Create(OperatorInfo, true);
      Drivers = Belmeren.dss.Business.Drivers.Create(OperatorInfo, DriverAciveType.All, true, false);
      Operators = Belmeren.dss.Business.Operators.Create(true, true);
      if (DataPresenter != null) {
        // Grid filters are reset on the first field layout, so DataPresenter must have at least
        // one layout when a presenter is present. Each filter then yielded gets a Contains
        // condition.
        DataPresenter.FieldLayouts[0].RecordFilters.Clear();
        foreach (var filter in DataPresenter.FieldLayouts[0].RecordFilters) {
          ComparisonCondition condition = new ComparisonCondition() { Operator = ComparisonOperator.Contains };
          filter.Conditions.Add(condition);
        }
      }
    }

    protected override void Close() {
      // The current window's DialogResult is set to false before the base close runs, so that
      // whoever opened the window modally sees it as cancelled.
      WindowHelper.GetCurrentWindow().DialogResult = false;
      base.Close();
    }

    /// <summary>
    /// 定期便伝票画面を作成 == 常駐便の時もこれを使う
    /// </summary>
    /// <returns></returns>
    public BaseOrderForm CreateCharterOrderForm() {
      // The form gets a snapshot of the filtered-in rows for navigation, plus the live Orders
      // collection and the selected row. The same set of four inputs is used for the other detail
      // windows.
      var orders = DataPresenter.GetFilteredInItems<OrderRow>();
      var form = new CharterOrderForm() {
        FilteredInOrders = new ObservableCollection<OrderRow>(orders),
        OriginOrders = this.Orders,
        Current = this.Order,
        OperatorInfo = this.OperatorInfo
      };
      return form;
    }

    /// <summary>
    /// 通常便伝票画面を作成
    /// </summary>
    /// <returns></returns>
    public BaseOrderForm2 CreateOrderForm() {
      var orders = DataPresenter.GetFilteredInItems<OrderRow>();
      var form = new OrderForm {
        Current = this.Order,
        FilteredInOrders = new ObservableCollection<OrderRow>(orders),
        OperatorInfo = OperatorInfo,
        OriginOrders = this.Orders
      };
      return form;
    }

    /// <summary>
    /// 集計伝票画面を作成
    /// </summary>
    /// <returns></returns>
    private SumTotalWindow CreateOrderWindow() {
      var orders = DataPresenter.GetFilteredInItems<OrderRow>();
      var sum = new SumTotalWindow() {
        OperatorInfo = OperatorInfo,
        OriginOrders = Orders,
        FilteredInOrders = new ObservableCollection<OrderRow>(orders),
        Current = Order
      };
      return sum;
    }

    /// <summary>
    /// Packs the five customer-role checkboxes into bit flags: client 1, receipt 2, deliver 4,
    /// stop-at 8, account 16. For example, client and deliver checked give 1 + 4 = 5, and none
    /// checked gives 0.
    /// </summary>
    private int GetSelectedCustomer() {
      int selection = 0;
      if (IsClientCustomer) {
        selection += 1;
      }
      if (IsReceiptCustomer) {
        selection += 2;
      }
      if (IsDeliverCustomer) {
        selection += 4;
      }
      if (IsStopAtCustomer) {
        selection += 8;
      }
      if (IsAccountCustomer) {
        selection += 16;
      }
      return selection;
    }

    /// <summary>
    /// 検索伝票が集配便のメッセージダイアログの表示
    /// </summary>
    public void HomeDeliveryMessage() {
      // Although the method only shows a view, it uses the same four inputs as the detail forms.
      // IsNewly is false, so the view model receives existing rows rather than starting a new
      // entry.
      var orders = DataPresenter.GetFilteredInItems<OrderRow>();

      var details = new HomeDeliveryViewModel {
        IsNewly = false,
          OperatorInfo = OperatorInfo,
          OriginOrders = this.Orders,
          FilteredInOrders = new ObservableCollection<OrderRow>(orders),
          Current = this.Order
      };
      // The key "DetailCommand" must match a transition action in the view that opens the
      // home-delivery window for this view model.
      Messenger.Raise(new TransitionMessage(details, "DetailCommand"));
    }

    public override void RaiseCanExecuteChanged() {
      // The base commands are refreshed first, then each command declared here. The all-status
      // commands are not listed, because the status flag setters re-query them.
      base.RaiseCanExecuteChanged();
      AllCheckCommand.RaiseCanExecuteChanged();
      AllCheckTag1Command.RaiseCanExecuteChanged();
      AllUncheckCommand.RaiseCanExecuteChanged();
      AllUncheckTag1Command.RaiseCanExecuteChanged();
      CarNumberContactCommand.RaiseCanExecuteChanged();
      ChargeCommand.RaiseCanExecuteChanged();
      ClearCommand.RaiseCanExecuteChanged();
      DeleteCommand.RaiseCanExecuteChanged();
      DetailCommand.RaiseCanExecuteChanged();
      ExportB2Command.RaiseCanExecuteChanged();
      ExportCsvCommand.RaiseCanExecuteChanged();
      FinishCommand.RaiseCanExecuteChanged();
      FixCommand.RaiseCanExecuteChanged();
      PrintCommand.RaiseCanExecuteChanged();
      SearchCommand.RaiseCanExecuteChanged();
      UpdateCommand.RaiseCanExecuteChanged();
    }

    async void Print() {
      // Print sets the wait cursor and IsWorking first, so the other commands are disabled while
      // the preview is open.
      Mouse.OverrideCursor = Cursors.Wait;
      IsWorking = true;
      await Task.Run(() => {
        // The worker thread immediately marshals back to the UI thread at Send priority, because
        // the report reads the grid, a UI object; the Task.Run call only lets Print itself await.
        Application.Current.Dispatcher.Invoke(() => {
          var report = new Report();
          // Mosaic pagination splits a grid too wide for one landscape page across several pages
          // instead of shrinking it. The margin is left 0, top 18, right 18 and bottom 24
          // device-independent units.
          report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
          report.ReportSettings.Margin = new Thickness(0, 18, 18, 24);
          report.ReportSettings.PageOrientation = PageOrientation.Landscape;
          EmbeddedVisualReportSection section = new EmbeddedVisualReportSection(DataPresenter);
          report.Sections.Add(section);
          var preview = new PreviewWindow(Title);
          report.PageFooterTemplate = (DataTemplate)Application.Current.Resources["FooterTemplate"];
          preview.Preview.GeneratePreview(report, false, true);
          // ShowDialog blocks until the preview is closed, so IsWorking and the cursor are reset
          // only after the user closes it.
          preview.ShowDialog();
        }, System.Windows.Threading.DispatcherPriority.Send);
      });
      IsWorking = false;
      Mouse.OverrideCursor = null;
    }

    /// <summary>
    /// Async void, so the call returns at the first await; IsWorking is raised first so that the
    /// commands stay disabled until the finally block.
    /// </summary>
    async void Search() {
      IsWorking = true;
      ObservableCollection<OrderRow> orders = new ObservableCollection<OrderRow>();
      var driverName = "";
      // The driver name and operator id are read here on the UI thread. An empty string stands for
      // no driver and 0 for no operator.
      if (Driver != null && !string.IsNullOrEmpty(Driver.Name)) {
        driverName = Driver.Name;
      }
      int operatorId = 0;
      if (Operator != null) {
        operatorId = Operator.Id;
      }
      try {
        // The searcher is built and run on a worker thread. Its object initializer reads the view
        // model properties from there, so they should not change while the search is running.
        await Task.Run(() => {
          OrderSearcher searcher = new OrderSearcher() {
            CampanyCode = this.CustomerGroupCode,
            CustomerCode = this.CustomerCode,
            CustomerKana = this.CustomerKana,
            CustomerName = this.CustomerName,
            CustomerTelephone = this.CustomerTelephone,
            DriverCode = this.DriverCode,
            DriverName = driverName,
            IsAccountDate = DateType.Type == SearchDateType.Account,
            IsArrenge = this.IsArrange,
            IsCharter = this.IsCharter,
            IsClosing = this.IsClosing,
            IsDeliver = this.IsDeliver,
            IsDeliverDate = DateType.Type == SearchDateType.Deliver,
            IsFinish = this.IsFinish,
            IsFixed = this.IsFixed,
            IsHomeDelivery = this.IsHomeDelivery,
            IsJoint = this.IsJoint,
            IsNotYet = this.IsNotYet,
            IsReceipt = this.IsReceipt,
            IsReceiptDate = DateType.Type == SearchDateType.Receipt,
            IsRegistDate = DateType.Type == SearchDateType.Regist,
            IsRegular = this.IsRegular,
            IsReserve = this.IsReserve,
            IsSeekingCar = this.IsSeekingCar,
            IsSpot = this.IsSpot,
            IsSpotAndRegular = this.IsSpotAndRegular,
            IsWaitJoint = this.IsWaitJoint,
            OperatorId = operatorId,
            OrderCode = this.OrderCode,
            OrderCodes = this.OrderCodes,
            PatternInfo = this.PatternInfo,
            FromDate = FromDate,
            ToDate = ToDate,
            SelectionCustomerType = GetSelectedCustomer()
          };
          orders = searcher.GetCollection();
        });
        // Back on the UI context after the await, assigning Orders clears the previous collection
        // through its setter and re-queries the commands.
        Orders = orders;
        if (Orders.Any()) {
          // The first row is selected so that detail and print are enabled at once; an empty
          // result leaves the previous selection in Order.
          Order = Orders.First();
        }
        // UpdateLayout is called on DataPresenter without a null check, so a search needs the grid
        // to be attached.
        DataPresenter.UpdateLayout();
      }
      catch (MySqlException ex) {
        var owner = new Window() { Topmost = true };
        // The MySQL error number chooses the message. 1042 is an unreachable server, 1054 an
        // unknown field, 1064 and 1149 a bad query, 1213 a deadlock and 1205 a timeout; any other
        // number is shown with its code.
        switch (ex.Number) {
          case 1042:
            MessageBox.Show(owner, "データベースへの接続に失敗しました。サーバーに接続できません。\r\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "伝票検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            break;
          case 1054:
            MessageBox.Show(owner, "存在しないフィールドを指定しました。開発元に連絡してください。\r\n\r\n" + ex.Message, "伝票検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            break;
          case 1064:
          case 1149:
            MessageBox.Show(owner, "不正なクエリが検出されました。開発元に連絡してください。\r\n\r\n" + ex.Message, "伝票検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            break;
          case 1213:
            MessageBox.Show(owner, "サーバーでデッドロックが発生しました。\r\nしばらく時間を置いてから再度実行ください。", "伝票検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            break;
          case 1205: // 本来はトランザクションタイムアウト
            MessageBox.Show(owner, "タイムアウトが発生しました。。\r\n検索期間を短くするか、条件を絞り込んで再度検索ください。", "伝票検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            break;
          default:
            MessageBox.Show(owner, $"データベースとの接続で問題が発生しました。 エラーコード : {ex.Number}{"\r\n"}ネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。{"\r\n"}{"\r\n"}{ex.Message}", "伝票検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            break;
        }
        owner.Close();
      }
      catch (WebException ex) {
        var owner = new Window() { Topmost = true };
        // A WebException without a response means no HTTP answer came back at all; otherwise the
        // HTTP status code is included in the message. The finally block still runs after this
        // return.
        if (ex.Response == null) {
          MessageBox.Show(owner, "リモートへの接続に失敗しました。\r\nネットワークの接続を確認してください。", "伝票更新", MessageBoxButton.OK, MessageBoxImage.Exclamation);
          owner.Close();
          return;
        }
        HttpWebResponse res = (HttpWebResponse)ex.Response;
        MessageBox.Show(owner, $"リモートへの接続に失敗しました。{"\r\n"}エラーコード : {res.StatusCode}{"\r\n"}ネットワークに障害が発生しています。", "伝票更新", MessageBoxButton.OK, MessageBoxImage.Exclamation);
        owner.Close();
      }
      catch (Exception ex) {
        var owner = new Window() { Topmost = true };
        MessageBox.Show(owner, $"問題が発生しました。\r\n\r\n{ex.Message}\r\n\r\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "伝票検索", MessageBoxButton.OK, MessageBoxImage.Exclamation);
        owner.Close();
      }
      finally {
        // IsWorking is cleared on every path, including the early return above, so the commands
        // become enabled again.
        IsWorking = false;
      }
    }

    private void SetDefaultDate() {
      // The backing fields are written directly, so neither date setter's cross-check nor its
      // SearchCommand re-query runs. AddMonths clamps to the last day of the month, so on the 31st
      // following a 30-day month the start date is the 30th.
      this._FromDate = DateTime.Now.Date.AddMonths(-1);
      this._ToDate = DateTime.Now.Date;
      RaisePropertyChanged("FromDate");
      RaisePropertyChanged("ToDate");
    }

    protected override void SetTitle() {
      // The title is left unchanged until an OperatorInfo exists; it takes the form "伝票検索 -
      // [division - operator]".
      if (_OperatorInfo != null) {
        this.Title = "伝票検索 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
      }
    }

    private void ValidateFixOrFinishOrder(IEnumerable<OrderRow> rows) {
      // Counts the rows whose 配送状態ID is neither 50 nor 60. For example, with 4 rows and one at 60,
      // the count is 3, not 4, so the notice is shown. The rows themselves are not changed.
      if (rows.Count() != rows.Count(row => row.配送状態ID != 50 && row.配送状態ID != 60)) {
        NativeMethods.SHMessageBoxCheck(IntPtr.Zero, "配送状態が「完了」または「確定済」伝票が含まれてますが、\r\n車番連絡表から除外されます。", Belmeren.Tools.Utilities.Message.Caption.InfoUpdate, 0, 0, "Belmeren.Mivetia.Order.OrderListViewMode.ValidateFixOrFinishOrder");
      }
    }

    private bool ValidateMultiClient(IEnumerable<OrderRow> rows) {
      // More than one distinct 依頼主ID blocks the output. For example, rows from clients 7, 7 and 9
      // give two distinct values, so the method returns false after a notice.
      if (rows.Select(row => row.依頼主ID).Distinct().Count() > 1) {
        NativeMethods.SHMessageBoxCheck(IntPtr.Zero, "複数の依頼主の伝票が選択されているため、帳票の出力はできません。", Belmeren.Tools.Utilities.Message.Caption.InfoUpdate, 0, 0, "Belmeren.Mivetia.Order.OrderListViewMode.ValidateMultiClient");
        return false;
      }
      return true;
    }

    #endregion
  }
}
