/*
 * Holds one slip record read from MySQL, plus static helpers that set its billing date, delete it
 * and register it inside transactions. The Create overloads pass a where clause for a code or an
 * id to GetQueryCommand, and SetOrder copies the first result row into a new Order. SetOrder then
 * loads the stop list and drivers through the same connection, so that connection must stay open
 * until it returns. The SetAccountDate family writes d_denpyou.account_date only while it is still
 * null, and each variant is gated by SystemInfo.DefaultAccountDateType. DeleteCharter, DeleteSpot
 * and RegistSpot each open their own connection and transaction, and for finished slips call
 * WashCharter or WashSpot before committing; read and delete errors are shown in a message box
 * rather than thrown.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using System.Windows;
using System.Text.RegularExpressions;

using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Database;

namespace Belmeren.dss.Business {

	/// <summary>
	/// 伝票を表すオブジェクト。
	/// </summary>
	public class Order {
		//	データベースから取得したデータは型を合わせて初期化しないとインスタンス化した段階で
		//	InvalidCastExceptionが発生するため、デフォルト値で初期化しておく。

		/// <summary>すべての「伝票」に共通する情報。</summary>
		#region Unique Properties
		private string _OrderCode = ""; // 伝票番号
		/// <summary>
		/// Starts as Spot, which is also the value Clear restores. SetOrder overwrites it by
		/// casting denpyou_shubetsu_id.
		/// </summary>
		private SlipTypes _SlipType = SlipTypes.Spot; // 伝票の種類
		private bool _isCanceled = false; // キャンセル
		private bool _IsDeleted = false; // 削除
		/// <summary>
		/// Has no initializer, so it holds the enum's zero value until SetOrder runs. Clear also
		/// sets it back to 0.
		/// </summary>
		private SlipStatus _Status; // 状態
		private string _StatusName = ""; // 状態の名称
		private string _OrderNote = ""; // 伝票備考
		private string _AccountNote = ""; // 請求書備考
		private string _DeliverPerson; // 配達先担当者
		private string _DeliverTelephone; // 配達先電話番号
		private int _patternId = 0; // パターンid
		private bool _driverNoticeFlag; // 配達運転者通知フラグ
		/// <summary>
		/// Clear sets this to PaymentWay.None, and SetOrder casts it from shiharai_houhou_id.
		/// </summary>
		private PaymentWay _PaymenWay; // 支払い方法
		/// <summary>
		/// Bit flags produced by RouteConfigFactory.Create().ToBitFlag() in the constructor and in
		/// Clear, then replaced by the route_config column in SetOrder. It stays 0 when the
		/// constructor runs without a SystemInfo instance.
		/// </summary>
		private int _RouteConfig; // ルート検索設定

		/// <summary>
		/// The four tag flags map one to one onto columns tag1 to tag4 in SetOrder and are all
		/// reset to false by Clear.
		/// </summary>
		private bool _Tag1; // タグ
		private bool _Tag2; // タグ
		private bool _Tag3; // タグ
		private bool _Tag4; // タグ

		// カスタムオプション
		private Mivetia.Common.CustomOption _CustomOption = new CustomOption();
		#endregion


		/// <summary>伝票の種類「スポット」のときに表示（利用）する情報。</summary>
		#region Properties for Spot
		private string _ReceiptPerson;	// 荷受先担当者
		private string _ReceiptTelephone;	// 荷受先電話番号
		#endregion

		
		/// <summary>伝票の種類「定期便」のときに表示（利用）する情報。</summary>
		#region Properties for Charter
		// 車両番号
		private string _CarNumber;
		/// <summary>
		/// Always read through CarNumber2, which turns null into "". The query also coalesces
		/// number2 to "" when the slip has no d_denpyou_number row.
		/// </summary>
		private string _CarNumber2; 			
		#endregion


		/// <summary>他の伝票、顧客等から流用する情報（コレクション、DataSet、DataTable等）。</summary>
		#region Foreign and Collections
		public OrderDrivers Drivers {
			// Filled last in SetOrder by OrderDrivers.Create and set to null by Clear, so readers
			// must allow for null on a cleared or unloaded order.
			get { return _Drivers; }
			set { _Drivers = value; }
		}
		private OrderDrivers _Drivers;

		/// <summary>
		/// SetOrder does not fill this collection. Clear empties the existing instance instead of
		/// replacing it, so any holder of the reference keeps the same object.
		/// </summary>
		public System.Collections.ObjectModel.ObservableCollection<PriceOption> PriceOptions {
			get { return _PriceOptions; }
			set {
				if(Object.Equals(_PriceOptions, value)) return;
				_PriceOptions = value;
			}
		}
		private System.Collections.ObjectModel.ObservableCollection<PriceOption> _PriceOptions;



		/// <summary>
		/// SetOrder does not fill this table, and Clear sets it to null.
		/// </summary>
		public System.Data.DataTable ChargeTable {
			get { return _chargeTable; }
			set { _chargeTable = value; }
		}
		private System.Data.DataTable _chargeTable;

		/// <summary>
		/// Built in SetOrder by DataTableFactory.CreateStopatList from OrderId and the open
		/// connection. Clear sets it to null.
		/// </summary>
		public System.Data.DataTable StopAtTable {
			get { return _StopAtTable; }
			set { _StopAtTable = value; }
		}
		private System.Data.DataTable _StopAtTable;
		#endregion


		/// <summary>レコードの枠を超える情報プロパティ。</summary>
		#region Other Properties

		//CarNumber
		public string CarNumber {
			// Returns "" rather than null, so a freshly constructed order and a loaded order both
			// give a usable string.
			get { return _CarNumber ?? ""; }
			set {
				// string overrides Equals to compare by value, so setting the same text again just
				// skips the assignment.
				if(Object.Equals(_CarNumber, value)) return;
				_CarNumber = value;
			}
		}

		//CarNumber2
		public string CarNumber2 {
			get { return _CarNumber2 ?? ""; }
			set {
				if(Object.Equals(_CarNumber2, value)) return;
				_CarNumber2 = value;
			}
		}

		//DriverNoticeFlag
		public bool DriverNoticeFlag {
			get { return _driverNoticeFlag; }
			set { _driverNoticeFlag = value; }
		}

		#endregion

		/// <summary>伝票の新規作成または流用データを利用した作成に利用するコンストラクタ。</summary>
		public Order() {
			
			//ルート検索設定の初期値をセット
			if (!SystemInfo.HasInstance) return;
			// RouteConfigFactory depends on SystemInfo, so when no instance exists the guard above
			// returns early and RouteConfig keeps 0.
			var routeConfig = RouteConfigFactory.Create();
			_RouteConfig = routeConfig.ToBitFlag();
		}

		// プロパティ・・・・・・・・・・
		private int _OrderId; // 伝票ID
		/// <summary>
		/// The d_denpyou.id key. The instance SetAccountDate, the delete methods and SetOrder's
		/// follow-up loads all use it, so SetOrder assigns it first.
		/// </summary>
		public int OrderId {
			get { return _OrderId; }
			set { _OrderId = value; }
		}

		// 荷受先ID
		private int _ReceiptId; // 荷受先ID
		/// <summary>
		/// Taken from the d_denpyou_kokyaku row with order_no 0, which the query labels as the
		/// receipt party.
		/// </summary>
		public int ReceiptId {
			get { return _ReceiptId; }
			set { _ReceiptId = value; }
		}

		// 荷受先担当者
		public string ReceiptPerson {
			get { return _ReceiptPerson; }
			set {
				if(object.Equals(_ReceiptPerson, value)) return;
				_ReceiptPerson = value;
			}
		}

		// 荷受先電話番号
		public string ReceiptTelephone {
			get { return _ReceiptTelephone; }
			set {
				if(object.Equals(_ReceiptTelephone, value)) return;
				_ReceiptTelephone = value;
			}
		}

		//DeliverId
		private int _deliverId; // 荷届先（配達先）ID
		/// <summary>
		/// Taken from the d_denpyou_kokyaku row with order_no 19. SetAccountDateFromFinished reads
		/// kanryou_date from that same row.
		/// </summary>
		public int DeliverId {
			get { return _deliverId; }
			set {
				if(_deliverId == value) return;
				_deliverId = value;
			}
		}

		// 配達先担当者
		public string DeliverPerson {
			get { return _DeliverPerson; }
			set {
				if(object.Equals(_DeliverPerson, value)) return;
				_DeliverPerson = value;
			}
		}

		// 配達先電話番号
		public string DeliverTelephone {
			get { return _DeliverTelephone; }
			set {
				if(object.Equals(_DeliverTelephone, value)) return;
				_DeliverTelephone = value;
			}
		}

		// 請求先ID
		private int _AccountId; // 請求先ID
		/// <summary>
		/// Taken from the d_denpyou_kokyaku row with order_no -9999. WashSpot compares Customer.Id
		/// against this kind of id to decide whether a second account needs washing.
		/// </summary>
		public int AccountId {
			get { return _AccountId; }
			set {
				if(_AccountId == value) return;
				_AccountId = value;
			}
		}

		// 請求先名
		private string _AccountPerson = ""; // 請求先名
		public string AccountPerson {
			get { return _AccountPerson; }
			set {
				if(object.Equals(_AccountPerson, value)) return;
				_AccountPerson = value;
			}
		}

		// 請求先種別
		private AccountStatus _AccountType = AccountStatus.Client; // 請求先種別
		public AccountStatus AccountType {
			get { return _AccountType; }
			set { _AccountType = value; }
		}

		// 契約額
		private decimal _AgreedValue; // 契約額
		public decimal AgreedValue {
			get { return _AgreedValue; }
			set {
				if(_AgreedValue == value) return;
				_AgreedValue = value;
			}
		}

		// 営業所ID
		private int _BranchId; // 営業所ID
		/// <summary>
		/// Loaded from d_denpyou_branch.branch_id. The query coalesces it to 0 when the slip has no
		/// branch row.
		/// </summary>
		public int BranchId {
			get {
				if (_BranchId != 0) return _BranchId;
				return 0;
			}
			set {
				if(_BranchId == value) return;
				_BranchId = value;
			}
		}

		/// <summary>依頼主ID</summary>
		public int ClientId {
			// Taken from the d_denpyou_kokyaku row with order_no -1, joined to m_kokyaku, so a
			// slip without that row is not returned by the query at all.
			get { return _ClientId; }
			set { _ClientId = value; }
		}
		private int _ClientId; // 依頼主ID

		/// <summary>依頼主の担当者名称</summary>
		public string ClientPerson {
			get { return _ClientPerson; }
			set { _ClientPerson = value; }
		}
		private string _ClientPerson = ""; // 依頼主担当者名

		/// <summary>依頼主の電話番号</summary>
		public string ClientTelephone {
			// Loaded through IFNULL: the slip's own telephone when present, otherwise the customer
			// master number with kokyaku_tel_id 1.
			get { return _ClientTelephone; }
			set {
				if(object.Equals(_ClientTelephone, value)) return;
				_ClientTelephone = value;
			}
		}
		private string _ClientTelephone; // 依頼主電話番号

		/// <summary>伝票のコード</summary>
		public string Code {
			// Maps to denpyou_code, the value Create(string) searches by.
			get { return _OrderCode; }
			set {
				if(object.Equals(_OrderCode, value)) return;
				_OrderCode = value;
			}
		}

		/// <summary>伝票の種類</summary>
		public SlipTypes SlipType {
			get { return _SlipType; }
			set { _SlipType = value; }
		}

		public bool IsCanceled {
			get { return _isCanceled; }
			set { _isCanceled = value; }
		}

		public bool IsDeleted {
			get { return _IsDeleted; }
			set { _IsDeleted = value; }
		}

		/// <summary>
		/// Only SlipStatus.Finish makes WashCharter and WashSpot recompute billing; any other
		/// status returns early there.
		/// </summary>
		public SlipStatus Status {
			get { return _Status; }
			set { _Status = value; }
		}

		/// <summary>
		/// The item.value text joined with item.id = 3 on the status id.
		/// </summary>
		public string StatusName {
			get { return _StatusName; }
			set { _StatusName = value; }
		}

		// 請求先電話番号
		private string _AccountTelephone; // 請求先電話番号
		public string AccountTelephone {
			get { return _AccountTelephone; }
			set {
				if(object.Equals(_AccountTelephone, value)) return;
				_AccountTelephone = value;
			}
		}

		// 御依頼予定日
		private Nullable<DateTime> _ReserveDate;
		/// <summary>
		/// SetOrder does not load this value, and Clear resets it to null.
		/// </summary>
		public Nullable<DateTime> ReserveDate {
			get { return _ReserveDate; }
			set { _ReserveDate = value; }
		}

		// 伝票備考
		public string OrderNote {
			get { return _OrderNote; }
			set { _OrderNote = value; }
		}

		//請求書備考
		public string AccountNote {
			get { return _AccountNote; }
			set {
				if(object.Equals(_AccountNote, value)) return;
				_AccountNote = value;
			}
		}

		public string DriverName {
			get { return _DriverName; }
			set { _DriverName = value; }
		}

		private string _DriverName;

		public int DriverId {
			get { return _DriverId; }
			set { _DriverId = value; }
		}

		private int _DriverId;

		/// <summary>
		/// Loaded from teikibin_id, which the query coalesces to 0 when absent.
		/// </summary>
		public int RegularId {
			get { return _RegularId; }
			set { _RegularId = value; }
		}

		private int _RegularId;

		public string RegisterName {
			get { return _RegisterName; }
			set { _RegisterName = value; }
		}

		private string _RegisterName ="";

		public string UpdaterName {
			get { return _UpdaterName; }
			set { _UpdaterName = value; }
		}

		private string _UpdaterName = "";

		public Nullable<DateTime> UpdateDate {
			get { return _UpdateDate; }
			set {
				// When CommonModule.IsNull reports the value as null the field becomes null.
				// Otherwise Convert.ToDateTime takes the boxed DateTime out of the nullable.
				if(CommonModule.IsNull(value)) {
					_UpdateDate = null;
				} else {
					_UpdateDate = Convert.ToDateTime(value);
				}
			}
		}
		private Nullable<DateTime> _UpdateDate;

		public Nullable<DateTime> RegistDate {
			get { return _RegistDate; }
			set {
				if(CommonModule.IsNull(value)) {
					_RegistDate = null;
				} else {
					_RegistDate = Convert.ToDateTime(value);
				}
			}
		}
		private Nullable<DateTime> _RegistDate;

		/// <summary>
		/// Mirrors d_denpyou.account_date as of load time. The static SetAccountDate methods write
		/// only the database, so this property changes only when the order is loaded again.
		/// </summary>
		public Nullable<DateTime> AccountDate {
			get { return _AccountDate; }
			set {
				if(_AccountDate == value) return;
				_AccountDate = value;
			}
		}
		private Nullable<DateTime> _AccountDate;


		/// <summary>
		/// Loaded from pattern_id, and Clear resets it to 0.
		/// </summary>
		public int PatternId {
			get { return _patternId; }
			set { _patternId = value; }
		}

		/// <summary>
		/// Cast straight from shiharai_houhou_id in SetOrder.
		/// </summary>
		public PaymentWay PaymentWay {
			get { return _PaymenWay; }
			set { _PaymenWay = value; }
		}

		/// <summary>
		/// ルート検索設定を取得または設定する
		/// </summary>
		public int RouteConfig {
			// Holds the route search flags as one int. See _RouteConfig for where the value comes
			// from.
			get { return _RouteConfig; }
			set { _RouteConfig = value; }
		}

		/// <summary>
		/// タグ1の値を取得または設定する
		/// </summary>
		public bool Tag1 {
			get {
				return _Tag1;
			}
			set {
				// Setting the same value again is skipped; otherwise the flag is stored as given.
				if (_Tag1 == value) return;
				_Tag1 = value;
			}
		}

		/// <summary>
		/// タグ2の値を取得または設定する
		/// </summary>
		public bool Tag2 {
			get {
				return _Tag2;
			}
			set {
				if (_Tag2 == value) return;
				_Tag2 = value;
			}
		}

		/// <summary>
		/// タグ3の値を取得または設定する
		/// </summary>
		public bool Tag3 {
			get {
				return _Tag3;
			}
			set {
				if (_Tag3 == value) return;
				_Tag3 = value;
			}
		}

		/// <summary>
		/// タグ4の値を取得または設定する。
		/// </summary>
		public bool Tag4 {
			get {
				return _Tag4;
			}
			set {
				if (_Tag4 == value) return;
				_Tag4 = value;
			}
		}

		/// <summary>カスタムオプション</summary>
		public Mivetia.Common.CustomOption CustomOption {
			// SetOrder replaces this with the result of CustomOption.Deserialize, while Clear
			// calls Clear on whatever instance is currently held.
			get { return _CustomOption; }
			set { _CustomOption = value; }
		}

		/// <summary>
		/// 伝票の持つすべての情報をクリアして初期化する。
		/// </summary>
		public virtual void Clear() {
			// Resets identifiers, names, flags, dates and tables to the same defaults the field
			// initializers use, so a reused Order looks newly built.
			_OrderId = 0;
			_OrderCode = "";
			_ClientId = 0;
			_ClientPerson = "";
			_ReceiptId = 0;
			_deliverId = 0;
			_AccountId = 0;
			_AccountPerson = "";
			_AgreedValue = 0m;
			_BranchId = 0;
			_Status = 0;
			_StatusName = "";
			_SlipType = SlipTypes.Spot;
			_patternId = 0;
			_AccountType = AccountStatus.Client;
			_PaymenWay = PaymentWay.None;
			_isCanceled = false;
			_IsDeleted = false;
			_ReserveDate = null;
			_Drivers = null;
			_OrderNote = "";
			_AccountNote = "";
			_driverNoticeFlag = false;
			_RegularId = 0;
			_DriverId = 0;
			_RegisterName = "";
			_RegistDate = null;
			_UpdaterName = "";
			_UpdateDate = null;
			_AccountDate = null;
			_chargeTable = null;
			_StopAtTable = null;
			// The null-conditional makes this a no-op when PriceOptions was never assigned.
			_PriceOptions?.Clear();
			// Recomputed unconditionally here, unlike the constructor, which first checks
			// SystemInfo.HasInstance.
			_RouteConfig = RouteConfigFactory.Create().ToBitFlag();
			_Tag1 = false;
			_Tag2 = false;
			_Tag3 = false;
			_Tag4 = false;
			CustomOption.Clear();
		}

		/// <summary>
		/// 指定された伝票番号の伝票情報を取得し、新たなオブジェクトに値を設定して返す。
		/// </summary>
		/// <param name="orderCode">生成するオブジェクトに設定する値に使用する伝票コード。</param>
		/// <returns>伝票コードに値を設定した新しい Order オブジェクト。</returns>
		public static Order Create(string orderCode) {
			// Built before the lookup so the caller still gets an object with default values when
			// no row matches or the read fails.
			Order order = new Order();

			// Accepts only word characters and hyphens, for example "A-123". A space or quote
			// throws ArgumentException before any database access, and because this check sits
			// outside the try, that exception reaches the caller. A null code makes Regex.IsMatch
			// throw ArgumentNullException.
			if(!Regex.IsMatch(orderCode, @"^[\w\d-]+$")) throw new
					ArgumentException("伝票番号が不正です。確認してください。" + "\r\n" + orderCode, "orderCode");

			// The code is placed in single quotes after DD.denpyou_code. For example "A-123" gives
			// where DD.denpyou_code = 'A-123'.
			string idWhere = string.Format("where DD.denpyou_code = '{0}'", orderCode);

			try {
				// SetOrder reuses this connection for the stop list and drivers, so it has to run
				// inside this using block.
				using(MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
					using(DataTable t = db.GetDataTable(Order.GetQueryCommand(idWhere))) {
						try {
							// Only the first row is used. With zero rows the order keeps its
							// constructor defaults.
							if(t.Rows.Count > 0) SetOrder(order, t.Rows[0], db);
						} finally {
							// DataTable.Reset clears the table's rows and schema once the row has
							// been copied, whether or not SetOrder succeeded.
							t.Reset();
						}
					}
				}
			} catch(Exception ex) {
				// Errors are shown, not thrown. If SetOrder failed midway, the returned order
				// holds whatever fields were set before the failure.
				TopMostMessageBox.ShowError("伝票情報の取得時にエラーが発生しました。" + "\r\n" + ex.Message, "belmeren.Mivetia.Business.Order.Create");
			}
			return order;
		}

		/// <summary>
		/// Opens a connection only for this call and hands the lookup to Create(MySqlFacade, int),
		/// which does its own error handling.
		/// </summary>
		public static Order Create(int orderId) {
			Order order = new Order();

			using(MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				order = Order.Create(db, orderId);
			}
			return order;
		}

		/// <summary>
		/// 指定された伝票IDの伝票情報を取得し、新たなオブジェクトに値を設定して返す。
		/// </summary>
		/// <param name="orderId">生成するオブジェクトに設定する値に使用する伝票ID。</param>
		/// <returns>伝票IDに値を設定した新しい Order オブジェクト。</returns>
		public static Order Create(MySqlFacade db, int orderId) {
			// The null check throws outside the try, so this ArgumentNullException reaches the
			// caller instead of a message box.
			if(db == null) throw new ArgumentNullException("db", "パラメーターにヌルの参照が渡されました。");

			Order order = new Order();
			try {
				// {0:d} writes the int as plain decimal digits. For example 42 gives where DD.id =
				// 42.
				string idWhere = string.Format("where DD.id = {0:d}", orderId);

				using(DataTable t = db.GetDataTable(Order.GetQueryCommand(idWhere))) {
					try {
						if(t.Rows.Count > 0) SetOrder(order, t.Rows[0], db);
					} finally {
						t.Reset();
					}
				}
			} catch(Exception ex) {
				TopMostMessageBox.ShowError("伝票情報の取得時にエラーが発生しました。" + "\r\n" + ex.Message, "belmeren.Mivetia.Business.Order.Create");
			}
			return order;
		}

		/// <summary>
		/// 指定された伝票IDの伝票コードを取得する。
		/// </summary>
		/// <param name="orderId">生成するオブジェクトに設定する値に使用する伝票ID。</param>
		/// <returns>伝票IDに対応する伝票コード。</returns>
		public static string GetOrderCode(int orderId) {
			// Opens its own connection and hands the lookup to GetOrderCode(int, MySqlFacade).
			string orderCode = "";
			using(MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				orderCode = Order.GetOrderCode(orderId, db);
			}
			return orderCode;
		}

		/// <summary>
		/// 指定された伝票IDの伝票コードを取得する。
		/// </summary>
		/// <param name="orderId">生成するオブジェクトに設定する値に使用する伝票ID。</param>
		/// <returns>伝票IDに対応する伝票コード。</returns>
		public static string GetOrderCode(int orderId, MySqlFacade db) {
			// A null db throws before the try, so the caller sees the exception.
			if(db == null) throw new ArgumentNullException("db", "パラメーターにヌルの参照が渡されました。");

			string orderCode = "";
			try {
				var sb = new StringBuilder();
				sb.AppendFormat("select dd.denpyou_code from d_denpyou dd where dd.id = {0:d}", orderId);
				object result = db.ExecuteScalar(sb.ToString());
				// ExecuteScalar gives null when no slip has that id, and ?? then yields "". The
				// method also returns "" after a reported error.
				orderCode = result?.ToString() ?? "";
			} catch(Exception ex) {
				TopMostMessageBox.ShowError("伝票番号取得時にエラーが発生しました。" + "\r\n" + ex.Message, "belmeren.Mivetia.Business.Order.GetOrderCode");
			}
			return orderCode;
		}

		/// <summary>
		/// 伝票検索用の呼出し元クエリを取得する。
		/// </summary>
		/// <param name="where">WHERE句。</param>
		/// <returns>伝票検索用のクエリ。</returns>
		private static MySql.Data.MySqlClient.MySqlCommand GetQueryCommand(string where) {
			// Builds one select covering the slip, its parties, payment, amounts, tags, car
			// numbers, branch and operators. Because of the inner joins, a slip is returned only
			// when it has a status item, the client, receipt, delivery and account rows, and the
			// client and account master rows. Missing optional data comes back from the left joins
			// as coalesced defaults.
			var query = new StringBuilder();

			// Called with the empty builder before the select, so whatever it writes comes ahead
			// of the query text.
			Belmeren.Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodInfo.GetCurrentMethod());
			query.AppendLine("select ");
			query.AppendLine("	DD.id as denpyou_id, ");
			query.AppendLine("	DD.denpyou_code, ");
			query.AppendLine("	DD.denpyou_shubetsu_id, ");
			query.AppendLine("	DD.cancel_flg, ");
			query.AppendLine("	DD.sakujo_flg, ");
			query.AppendLine("	coalesce( DD.denpyou_bikou, '' )    as denpyou_bikou, ");
			query.AppendLine("	coalesce( DD.seikyuu_bikou, '' )    as seikyuu_bikou, ");
			// A null rider_tsuuchi_flg becomes 1, so SetOrder's Convert.ToBoolean makes
			// DriverNoticeFlag true by default.
			query.AppendLine("	coalesce( DD.rider_tsuuchi_flg, 1 ) as rider_tsuuchi_flg, ");
			query.AppendLine("	DD.account_date, ");
			query.AppendLine("	DD.update_date, ");
			query.AppendLine("	coalesce( reg.operator_mei, '' ) as regist_mei, ");
			query.AppendLine("	coalesce( upd.operator_mei, '' ) as update_mei, ");
			query.AppendLine("	coalesce( DD.teikibin_id, 0 )    as regular_id, ");
			query.AppendLine("");
			query.AppendLine("	-- 状態 ");
			query.AppendLine("	DD.denpyou_status as status_id, ");
			query.AppendLine("	item.value as status, ");
			query.AppendLine("");
			query.AppendLine("	-- 登録日 ");
			query.AppendLine("	DD.touroku_date, ");
			query.AppendLine("	date_format( DD.touroku_date, '%Y/%m/%d %H:%i' ) as regdate, ");
			query.AppendLine("");
			query.AppendLine("	-- 届完了 ");
			query.AppendLine("	coalesce( date_format( ddkd.kanryou_date, '%H:%i' ), '' ) as kanryo, ");
			query.AppendLine("");
			query.AppendLine("	-- 依頼主 ");
			query.AppendLine("	ddkc.kokyaku_id as client_id,  ");
			query.AppendLine("	ddkc.kokyaku_mei as client_mei, ");
			// Uses the contact stored on the slip when present, otherwise falls back to the client
			// master's person and phone.
			query.AppendLine("	IFNULL( ddkc.tantousha_mei, MKC.tantousha_mei ) as client_person, ");
			query.AppendLine("	IFNULL( ddkc.tel, MKCT.tel ) as client_tel, ");
			query.AppendLine("");
			query.AppendLine("	-- 荷受先 ");
			query.AppendLine("	ddkr.kokyaku_id as receipt_id,  ");
			query.AppendLine("	ddkr.tantousha_mei as receipt_person, ");
			query.AppendLine("	ddkr.tel as receipt_tel, ");
			query.AppendLine("");
			query.AppendLine("	-- 荷届先 ");
			query.AppendLine("	ddkd.kokyaku_id as deliver_id, ");
			query.AppendLine("	ddkd.tantousha_mei as deliver_person, ");
			query.AppendLine("	ddkd.tel as deliver_tel, ");
			query.AppendLine("");
			query.AppendLine("	-- 請求先 ");
			query.AppendLine("	ddka.kokyaku_id as account_id, ");
			query.AppendLine("	ddka.tantousha_mei as account_person, ");
			query.AppendLine("	ddka.tel as account_tel, ");
			query.AppendLine("");
			query.AppendLine("	-- 支払情報 ");
			query.AppendLine("   DD.seikyuu_kokyaku_kubun_id, ");
			query.AppendLine("   DD.shiharai_houhou_id, ");
			query.AppendLine("   coalesce( I17.value, '現金' ) as shiharai_houhou_mei, ");
			query.AppendLine("");
			query.AppendLine("	-- 下払情報 ");
			query.AppendLine("   coalesce( ddsc.seeking_price, 0 ) as seeking_price, ");
			query.AppendLine("");
			query.AppendLine("	-- 立寄件数 ");
			query.AppendLine("	( select ");
			// Counts party rows with order_no 1 to 18, and only when denpyou_shubetsu_id is at
			// most 121. The count is returned as text.
			query.AppendLine("		coalesce(cast(count( ddk.kokyaku_id ) as char), '') ");
			query.AppendLine("	from d_denpyou_kokyaku ddk ");
			query.AppendLine("	where  ");
			query.AppendLine("		DD.id = ddk.denpyou_id ");
			query.AppendLine("		and DD.denpyou_shubetsu_id <= 121 ");
			query.AppendLine("		and ddk.order_no between 1 and 18 ) as stop_count, ");
			query.AppendLine("");
			query.AppendLine("	-- 料金 ");
			query.AppendLine("	DD.pattern_id, ");
			// Each amount comes from one d_denpyou_ryoukin row picked by ryoukin_kubun_id (LIMIT
			// 1) and is 0 when no such row exists. The discount is made positive with ABS.
			query.AppendLine("   coalesce( (select DDR.price from d_denpyou_ryoukin DDR where DDR.denpyou_id = DD.id and DDR.ryoukin_kubun_id = 19 LIMIT 1), 0) as sales, "); // 小計
			query.AppendLine("   coalesce( (select DDR.price from d_denpyou_ryoukin DDR where DDR.denpyou_id = DD.id and DDR.ryoukin_kubun_id = 29 LIMIT 1), 0) as advance, "); // 立替
			query.AppendLine("   ABS( coalesce( (select DDR.price from d_denpyou_ryoukin DDR where DDR.denpyou_id = DD.id and DDR.ryoukin_kubun_id = 40 LIMIT 1), 0) ) as discount, "); // 値引き→割引
			query.AppendLine("   coalesce( (select DDR.price from d_denpyou_ryoukin DDR where DDR.denpyou_id = DD.id and DDR.ryoukin_kubun_id = 49 LIMIT 1), 0) as total, "); // 計=総合計
			query.AppendLine("");
			query.AppendLine("	-- ルート検索設定 ");
			query.AppendLine("	DD.route_config, ");
			query.AppendLine("");
			query.AppendLine("	-- タグ情報 ");
			query.AppendLine("	DD.tag1, ");
			query.AppendLine("	DD.tag2, ");
			query.AppendLine("	DD.tag3, ");
			query.AppendLine("	DD.tag4, ");
			query.AppendLine("	DD.custom_option, ");
			query.AppendLine("");
			query.AppendLine("	-- 車両番号 ");
			query.AppendLine("   coalesce( ddn.number, '' ) as number, ");
			query.AppendLine("   coalesce( ddn.number2, '' ) as number2, ");
			query.AppendLine("");
			query.AppendLine("	-- 営業所 ");
			query.AppendLine("   coalesce( ddb.branch_id, 0 ) as branch_id ");
			query.AppendLine("");
			query.AppendLine("from d_denpyou DD ");
			query.AppendLine("");
			query.AppendLine("	inner join item ");
			// Putting sakujo_flg = 0 in this join condition drops deleted slips, so Create on a
			// deleted slip returns a default order.
			query.AppendLine("		on DD.denpyou_status = item.sub_id and item.id = 3 and DD.sakujo_flg = 0 ");
			query.AppendLine("");
			query.AppendLine("	-- 依頼主 ");
			query.AppendLine("	inner join d_denpyou_kokyaku ddkc ");
			// The d_denpyou_kokyaku join aliases split by order_no: -1 for the client, 0 for
			// receipt, 19 for delivery and -9999 for account, matching the section labels.
			query.AppendLine("		on  DD.id  = ddkc.denpyou_id and ddkc.order_no = -1 ");
			query.AppendLine("	inner join m_kokyaku MKC ");
			query.AppendLine("		on ddkc.kokyaku_id = MKC.id ");
			// Left join so a client without a type-1 phone still matches. The IFNULL above then
			// yields null.
			query.AppendLine("	left join m_kokyaku_tel MKCT ");
			query.AppendLine("		on  MKC.kokyaku_code  = MKCT.kokyaku_code ");
			query.AppendLine("		and MKCT.kokyaku_tel_id = 1 ");
			query.AppendLine("");
			query.AppendLine("	-- 荷受先 ");
			query.AppendLine("	inner join d_denpyou_kokyaku ddkr ");
			query.AppendLine("		on DD.id = ddkr.denpyou_id and ddkr.order_no = 0 ");
			query.AppendLine("");
			query.AppendLine("	-- 荷届先 ");
			query.AppendLine("	inner join d_denpyou_kokyaku ddkd ");
			query.AppendLine("		on DD.id = ddkd.denpyou_id and ddkd.order_no = 19 ");
			query.AppendLine("");
			query.AppendLine("	-- 請求先 ");
			query.AppendLine("	inner join d_denpyou_kokyaku ddka ");
			query.AppendLine("		on  DD.id  = ddka.denpyou_id and ddka.order_no = -9999 ");
			query.AppendLine("	inner join m_kokyaku mka ");
			query.AppendLine("		on ddka.kokyaku_id = mka.id ");
			query.AppendLine("	left join item I17 ");
			// The payment name comes from item rows with id 17 and falls back to the literal in
			// the coalesce when the account customer has no match.
			query.AppendLine("		on mka.shiharai_houhou_id = I17.sub_id and I17.id = 17 ");
			query.AppendLine("");
			query.AppendLine("   left join d_denpyou_number ddn ");
			query.AppendLine("		on DD.id = ddn.denpyou_id ");
			query.AppendLine("");
			query.AppendLine("   left join d_denpyou_branch ddb ");
			query.AppendLine("		on DD.id = ddb.denpyou_id ");
			query.AppendLine("");
			// The derived table takes the lowest seeking_price per slip over non-deleted rows. For
			// example, 5000 and 4500 give 4500, and no rows gives 0 through the coalesce. "order
			// by null" is MySQL's way of skipping the sort that group by would otherwise add.
			query.AppendLine("   left join (select ddsc.denpyou_id, min(ddsc.seeking_price) as seeking_price from d_denpyou_seeking_car ddsc where ddsc.is_deleted = 0 group by ddsc.denpyou_id order by null) as ddsc ");
			query.AppendLine("		on DD.id = ddsc.denpyou_id ");
			query.AppendLine("");
			query.AppendLine("	-- オペレーター ");
			query.AppendLine("	left join m_operator reg ");
			query.AppendLine("		on reg.id = DD.regist_operator_id ");
			query.AppendLine("	left join m_operator upd ");
			query.AppendLine("		on upd.id = DD.update_operator_id ");
			query.AppendLine("");
			// The where text is appended verbatim, so it must start with "where" and refer to the
			// slip as DD.
			query.AppendLine("" + where);
			query.AppendLine("order by DD.id ");

			// The command is returned with only its text set; callers pass it to
			// MySqlFacade.GetDataTable.
			return new MySql.Data.MySqlClient.MySqlCommand(query.ToString());
		}

		/// <summary>
		/// Works on the stored slip by OrderId and does not refresh this object's AccountDate.
		/// </summary>
		public void SetAccountDate(MySqlFacade db) {
			Order.SetAccountDate(db, this.OrderId);
		}
		/// <summary>
		/// 運転者アプリ・受付設定に基づいて伝票の請求日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDate(MySqlFacade db, int orderId) {
			// All five are called, but each returns unless DefaultAccountDateType selects its
			// mode, so only the matching one writes (the deliver mode may fall back to the receipt
			// row). Every update also requires account_date to be null, so an existing date is
			// never overwritten and repeated calls change nothing.
			Order.SetAccountDateFromDelivered(db, orderId);
			Order.SetAccountDateFromFinished(db, orderId);
			Order.SetAccountDateFromReceipted(db, orderId);
			Order.SetAccountDateFromRegisted(db, orderId);
			Order.SetAccountDateFromScheduleReceipt(db, orderId);
		}

		/// <summary>
		/// 効率基本設定に基づいて伝票の配達日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromDelivered(int orderId) {
			// Opens a connection for this single call and hands off to the MySqlFacade overload.
			using(MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				Order.SetAccountDateFromDelivered(db, orderId);
			}
		}

		/// <summary>
		/// 効率基本設定に基づいて伝票の配達日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromDelivered(MySqlFacade db, int orderId) {
			// Applies only in DeliverDate mode.
			if(SystemInfo.DefaultAccountDateType != Belmeren.dss.Forms2.DefaultAccountDateType.DeliverDate) return;

			// 配車日時がないときは受付日時
			var query = new StringBuilder();
			Belmeren.Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodInfo.GetCurrentMethod());

			query.AppendLine("select ");
			query.AppendLine("	ddr.delivery_date -- 配車日時 ");
			query.AppendLine("from d_denpyou dd ");
			query.AppendLine("	inner join d_denpyou_rider ddr ");
			query.AppendLine("		on dd.id = ddr.denpyou_id ");
			// The order id is bound as a parameter. The join keeps only non-deleted slips and
			// their rider rows.
			query.AppendLine("		and dd.id = @order_id ");
			query.AppendLine("		/* ここは請求・下払共通の処理なので parent_id は参照しない。*/ ");
			query.AppendLine("		and dd.sakujo_flg = 0 ");
			query.AppendLine("where ");
			query.AppendLine("    ddr.rider_order_no = 1 ");
			// Because the select requires a null account_date, a slip that already has a date
			// returns no row here.
			query.AppendLine("    and dd.account_date is null; ");

			var result = System.DBNull.Value as object;

			using(var cmd = new MySql.Data.MySqlClient.MySqlCommand(query.ToString())) {
				cmd.Parameters.AddWithValue("@order_id", orderId);
				result = db.ExecuteScalar(cmd);
			}

			// A non-null delivery_date from rider row 1 is copied into account_date. When the slip
			// already had a date, the select found nothing, control goes to the fallback, and that
			// update's own null check leaves the row unchanged.
			if(Belmeren.Database.DbModule.IsNotNull(result)) {
				query = new StringBuilder();
				Belmeren.Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodInfo.GetCurrentMethod());

				query.AppendLine("update d_denpyou dd, d_denpyou_rider ddr ");
				query.AppendLine("set ");
				query.AppendLine("    dd.account_date = ddr.delivery_date ");
				query.AppendLine("where dd.id = @order_id ");
				query.AppendLine("    and dd.id = ddr.denpyou_id ");
				query.AppendLine("    and ddr.rider_order_no = 1 ");
				query.AppendLine("    and dd.account_date is null ");
				// Repeats the conditions of the select, so the update sets a value only where a
				// delivery date really exists.
				query.AppendLine("    and ddr.delivery_date is not null ");

				using(var cmd = new MySql.Data.MySqlClient.MySqlCommand(query.ToString())) {
					cmd.Parameters.AddWithValue("@order_id", orderId);
					db.ExecuteNonQuery(cmd);
				}
			} else { // 配車日時がないときは受付日時
				// Passing true bypasses the ReceiptDate mode check, letting the deliver mode use
				// the receipt row's completion date when no delivery date exists.
				Order.SetAccountDateFromReceipted(db, orderId, true);

			}
		}
		/// <summary>
		/// 効率基本設定に基づいて伝票の完了日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromFinished(int orderId) {
			using(MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				Order.SetAccountDateFromFinished(db, orderId);
			}
		}

		/// <summary>
		/// 効率基本設定に基づいて伝票の完了日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromFinished(MySqlFacade db, int orderId) {
			// Applies only in FinishDate mode.
			if(SystemInfo.DefaultAccountDateType != Belmeren.dss.Forms2.DefaultAccountDateType.FinishDate) return;

			var query = new StringBuilder();
			Belmeren.Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodInfo.GetCurrentMethod());

			query.AppendLine("update d_denpyou dd, d_denpyou_kokyaku ddk ");
			query.AppendLine("set ");
			// Copies kanryou_date from the order_no 19 row. If that date is still null,
			// account_date stays null, so a later call can fill it.
			query.AppendLine("	dd.account_date = ddk.kanryou_date ");
			query.AppendLine("where dd.id = @order_id ");
			query.AppendLine("  and dd.id = ddk.denpyou_id ");
			query.AppendLine("  and ddk.order_no = 19 ");
			query.AppendLine("  and dd.account_date is null ");

			using(var cmd = new MySql.Data.MySqlClient.MySqlCommand(query.ToString())) {
				cmd.Parameters.AddWithValue("@order_id", orderId);
				db.ExecuteNonQuery(cmd);
			}
		}
		/// <summary>
		/// 効率基本設定に基づいて伝票の受付日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromReceipted(int orderId) {
			// Opens a connection for this single call and uses the default isDelivered false, so
			// the ReceiptDate mode check applies.
			using(MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				Order.SetAccountDateFromReceipted(db, orderId);
			}
		}

		/// <summary>
		/// 効率基本設定に基づいて伝票の受付日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromReceipted(MySqlFacade db, int orderId, bool isDelivered = false) {
			// 配車日時がないときに配車日時から呼ばれたかどうかで条件を制御する
			if(!isDelivered && SystemInfo.DefaultAccountDateType != Belmeren.dss.Forms2.DefaultAccountDateType.ReceiptDate) return;

			var query = new StringBuilder();
			Belmeren.Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodInfo.GetCurrentMethod());

			query.AppendLine("update d_denpyou dd, d_denpyou_kokyaku ddk ");
			query.AppendLine("set ");
			// Reads kanryou_date from the order_no 0 row, whereas
			// SetAccountDateFromScheduleReceipt reads yotei_date from that same row.
			query.AppendLine("	dd.account_date = ddk.kanryou_date ");
			query.AppendLine("where dd.id = @order_id ");
			query.AppendLine("  and dd.id = ddk.denpyou_id ");
			query.AppendLine("  and ddk.order_no = 0 ");
			query.AppendLine("  and dd.account_date is null ");

			using(var cmd = new MySql.Data.MySqlClient.MySqlCommand(query.ToString())) {
				cmd.Parameters.AddWithValue("@order_id", orderId);
				db.ExecuteNonQuery(cmd);
			}
		}

		/// <summary>
		/// 効率基本設定に基づいて伝票の登録日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromRegisted(int orderId) {
			// Opens a connection for this single call and hands off to the MySqlFacade overload.
			using(MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				Order.SetAccountDateFromRegisted(db, orderId);
			}
		}

		/// <summary>
		/// 効率基本設定に基づいて伝票の登録日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromRegisted(MySqlFacade db, int orderId) {
			// Applies only in RegistDate mode and copies the slip's own touroku_date, with no join
			// needed.
			if(SystemInfo.DefaultAccountDateType != Belmeren.dss.Forms2.DefaultAccountDateType.RegistDate) return;

			var query = new StringBuilder();
			Belmeren.Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodInfo.GetCurrentMethod());

			query.AppendLine("update d_denpyou dd ");
			query.AppendLine("set ");
			query.AppendLine("	dd.account_date = dd.touroku_date ");
			query.AppendLine("where dd.id = @order_id ");
			query.AppendLine("  and dd.account_date is null ");

			using(var cmd = new MySql.Data.MySqlClient.MySqlCommand(query.ToString())) {
				cmd.Parameters.AddWithValue("@order_id", orderId);
				db.ExecuteNonQuery(cmd);
			}
		}
		/// <summary>
		/// 効率基本設定に基づいて伝票の受付予定日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromScheduleReceipt(int orderId) {
			// Opens a connection for this single call and hands off to the MySqlFacade overload.
			using(MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				Order.SetAccountDateFromScheduleReceipt(db, orderId);
			}
		}

		/// <summary>
		/// 効率基本設定に基づいて伝票の受付予定日情報を設定を行う。
		/// </summary>
		/// <param name="orderId">設定対象の伝票ID</param>
		public static void SetAccountDateFromScheduleReceipt(MySqlFacade db, int orderId) {
			// Applies only in ScheduleReceipt mode.
			if(SystemInfo.DefaultAccountDateType != Belmeren.dss.Forms2.DefaultAccountDateType.ScheduleReceipt) return;

			var query = new StringBuilder();
			Belmeren.Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodInfo.GetCurrentMethod());

			query.AppendLine("update d_denpyou dd, d_denpyou_kokyaku ddk ");
			query.AppendLine("set ");
			query.AppendLine("	dd.account_date = ddk.yotei_date ");// 予定日設定
			query.AppendLine("where dd.id = @order_id ");
			query.AppendLine("  and dd.id = ddk.denpyou_id ");
			query.AppendLine("  and ddk.order_no = 0 ");
			query.AppendLine("  and dd.account_date is null ");

			using(var cmd = new MySql.Data.MySqlClient.MySqlCommand(query.ToString())) {
				cmd.Parameters.AddWithValue("@order_id", orderId);
				db.ExecuteNonQuery(cmd);
			}
		}
		#region Order Create Methods

		/// <summary>
		/// 指定されたオブジェクトに伝票コードで指定した値を設定する。
		/// </summary>
		/// <param name="order">値を設定する新しい Order オブジェクト。</param>
		/// <param name="row">値を取得する行。</param>
		private static void SetOrder(Order order, DataRow row, MySqlFacade db) {
			// The row must come from GetQueryCommand, since each column is read by its alias.
			// OrderId is set first because the stop-list and driver loads below key on it.
			order.OrderId = row.ToInt32("denpyou_id");
			order.Code = row["denpyou_code"].ToString();
			// An unboxing cast, so it succeeds only when the boxed column value has the enum's
			// underlying type. Otherwise it throws InvalidCastException, which Create catches and
			// reports. The same rule applies to Status, AccountType and PaymentWay.
			order.SlipType = (SlipTypes)row["denpyou_shubetsu_id"];
			// Convert.ToBoolean turns a numeric flag into true for any non-zero value.
			order.IsCanceled = Convert.ToBoolean(row["cancel_flg"]);
			order.IsDeleted = Convert.ToBoolean(row["sakujo_flg"]);
			order.Status = (SlipStatus)row["status_id"];
			order.StatusName = row["status"].ToString();
			order.OrderNote = row["denpyou_bikou"].ToString();
			order.AccountNote = row["seikyuu_bikou"].ToString();
			order.DriverNoticeFlag = Convert.ToBoolean(row["rider_tsuuchi_flg"]);
			order.Tag1 = row.ToBool("tag1");
			// Tag1 to Tag4 and RegisterName are loaded from the query.
			order.Tag2 = row.ToBool("tag2");
			order.Tag3 = row.ToBool("tag3");
			order.Tag4 = row.ToBool("tag4");
			order.RegisterName = row["regist_mei"].ToString();
			order.UpdaterName = row["update_mei"].ToString();
			order.AccountDate = ConverterModule.ToDateTime(row["account_date"]);
			// touroku_date is converted without a DBNull check; Convert.ToDateTime on DBNull
			// throws InvalidCastException.
			order.RegistDate = Convert.ToDateTime(row["touroku_date"]);
			// Unlike touroku_date, update_date may be null and is mapped to a null DateTime?.
			order.UpdateDate = row["update_date"] == DBNull.Value ? default(DateTime?) : Convert.ToDateTime(row["update_date"]);
			order.CarNumber = row["number"].ToString();
			order.CarNumber2 = row["number2"].ToString();
			order.BranchId = row.ToInt32("branch_id");

			order.ClientId = row.ToInt32("client_id");
			order.ClientPerson = row["client_person"].ToString();
			order.ClientTelephone = row["client_tel"].ToString();
			order.ReceiptId = row.ToInt32("receipt_id");
			order.ReceiptPerson = row["receipt_person"].ToString();
			order.ReceiptTelephone = row["receipt_tel"].ToString();
			order.DeliverId = row.ToInt32("deliver_id");
			order.DeliverPerson = row["deliver_person"].ToString();
			order.DeliverTelephone = row["deliver_tel"].ToString();
			order.AccountId = row.ToInt32("account_id");
			order.AccountPerson = row["account_person"].ToString();
			order.AccountTelephone = row["account_tel"].ToString();
			order.AccountType = (AccountStatus)row["seikyuu_kokyaku_kubun_id"];

			// Runs an extra query on the same open connection, keyed by the OrderId set above.
			order.StopAtTable = DataTableFactory.CreateStopatList(order.OrderId, db);

			order.PatternId = row.ToInt32("pattern_id");
			order.RegularId = row.ToInt32("regular_id");
			order.PaymentWay = (PaymentWay)row["shiharai_houhou_id"];
			order.RouteConfig = row.ToInt32("route_config");
			order.AgreedValue = row.ToDecimal("seeking_price");

			// Replaces the default CustomOption instance created with the object by the parsed
			// custom_option text.
			order.CustomOption = CustomOption.Deserialize(row["custom_option"].ToString());

			// Loaded last, again through the open connection and OrderId.
			order.Drivers = OrderDrivers.Create(order.OrderId, db);
		}
		#endregion

		#region Order Delete Methods
		/// <summary>
		/// キャンセルの場合に定期便の請求情報を訂正する
		/// </summary>
		public static int DeleteCharter(Order order, Customer accout, Nullable<DateTime> accountDate, int operatorId) {
			// Returns the number of rows the delete command affected, using its own connection and
			// transaction.
			int result = 0;

			using(var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				try {
					db.BeginTransaction();

					result = db.ExecuteNonQuery(OrderUpdater.GetDeleteOrder(order.OrderId, operatorId));

					// Washing and commit happen only when the delete touched at least one row;
					// with 0 the method returns 0 without committing.
					if(result != 0) {
						// Passes the slip's status, so billing is recomputed only for finished
						// slips.
						Order.WashCharter(db, order.Status, accout, accountDate, operatorId);
						db.Commit();
					}
				} catch(Exception ex) {
					// On any exception the transaction is rolled back and the error is shown
					// instead of thrown.
					db.Rollback();
					TopMostMessageBox.ShowError(string.Format(Message.MessageText.ErrorDatabaseDelete, ex.Message), CommonModule.GetCurrentMethodName(System.Reflection.MethodInfo.GetCurrentMethod()));
				}
			}


			return result;
		}

		/// <summary>
		/// キャンセルの場合にスポットの請求情報を訂正する
		/// </summary>
		public static int DeleteSpot(Order order, Customer accout, Nullable<DateTime> accountDate, Nullable<DateTime> oldAccountDate, int oldAccountId, int operatorId) {
			// Same flow as DeleteCharter, but it also passes the previous account id and dates, so
			// WashSpot can redo billing for an account the slip used to belong to.
			int result = 0;

			using(var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				try {
					db.BeginTransaction();

					result = db.ExecuteNonQuery(OrderUpdater.GetDeleteOrder(order.OrderId, operatorId));

					if(result != 0) {
						Order.WashSpot(db, order.Status, accout, oldAccountDate, accountDate, oldAccountId, operatorId);
						db.Commit();
					}
				} catch(Exception ex) {
					db.Rollback();
					TopMostMessageBox.ShowError(string.Format(Message.MessageText.ErrorDatabaseDelete, ex.Message), CommonModule.GetCurrentMethodName(System.Reflection.MethodInfo.GetCurrentMethod()));
				}
			}

			return result;
		}
		#endregion

		#region Order Register Methods
		/// <summary>
		/// スポットの場合に登録情報を処理し、完了のときには請求情報を訂正する。
		/// </summary>
		public static bool RegistSpot(Order order, OrderRegister register, Customer accout, Nullable<DateTime> accountDate, Nullable<DateTime> oldAccountDate, int oldAccountId, int operatorId) {
			bool isSucceeded = false;

			using(var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
				try {
					// Registration and billing wash share one RepeatableRead transaction, so
					// either both are committed or neither is.
					db.BeginTransaction(IsolationLevel.RepeatableRead);

					// When Regist returns false, the transaction is rolled back and the method
					// returns false without washing.
					if(register.Regist(db, operatorId, SlipTypes.Spot)) {
						Order.WashSpot(db, order.Status, accout, oldAccountDate, accountDate, oldAccountId, operatorId);
						db.Commit();
						isSucceeded = true;
					} else {
						db.Rollback();
						isSucceeded = false;
					}
				} catch(MySql.Data.MySqlClient.MySqlException ex) {
					db.Rollback();
					// Maps the MySQL error number onto MySqlErrorCode to choose a warning.
					// Connection failures and deadlocks ask the user to retry later, while
					// bad-field and syntax errors ask for contact with the developer.
					switch((MySql.Data.MySqlClient.MySqlErrorCode)ex.Number) {
						case MySql.Data.MySqlClient.MySqlErrorCode.UnableToConnectToHost:
							TopMostMessageBox.ShowWarning("データベースへの接続に失敗しました。サーバーに接続できません。" + "\r\n" + "しばらく時間を置いてから再度実行ください。", "伝票登録");
							break;

						case MySql.Data.MySqlClient.MySqlErrorCode.BadFieldError:
							TopMostMessageBox.ShowWarning("存在しないフィールドを指定しました。開発元に連絡してください。" + "\r\n" + "\r\n" + ex.Message, "ドライバー更新");
							break;

						case MySql.Data.MySqlClient.MySqlErrorCode.ParseError:
						case MySql.Data.MySqlClient.MySqlErrorCode.SyntaxError:
							TopMostMessageBox.ShowWarning("不正なクエリが検出されました。開発元に連絡してください。" + "\r\n" + "\r\n" + ex.Message, "ドライバー更新");
							break;

						case MySql.Data.MySqlClient.MySqlErrorCode.LockDeadlock:
							TopMostMessageBox.ShowWarning("サーバーでデッドロックが発生しました。" + "\r\n" + "しばらく時間を置いてから再度実行ください。", "伝票登録");
							break;

						default:
							TopMostMessageBox.ShowWarning(string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}", ex.Number) + "\r\n" + "しばらく時間を置いてから再度実行ください。" + "\r\n" + "\r\n" + ex.Message, "伝票登録");
							break;
					}

					isSucceeded = false;
				} catch(System.IO.IOException) {
					db.Rollback();
					TopMostMessageBox.ShowWarning("ネットワークに問題が発生しました。" + "\r\n" + "ネットワークの接続状態を確認ください。", "伝票登録");
					isSucceeded = false;
				} catch {
					db.Rollback();
					throw;
				}
			}

			return isSucceeded;
		}

		/// <summary>
		/// 伝票の状態に応じて定期便の請求情報を登録・訂正する。
		/// </summary>
		public static void WashCharter(MySqlFacade db, SlipStatus status, Customer account, Nullable<DateTime> accountDate, int operatorId) {

			// Does nothing unless the slip is finished.
			if(status != SlipStatus.Finish) return;

			// A null date becomes DateTime.MinValue.
			var date = accountDate.GetValueOrDefault();

			// BillWasher runs on the caller's connection, so its work joins the caller's open
			// transaction.
			var charter = new BillWasher(account, operatorId);
			charter.Execute(db, date);
		}


		/// <summary>
		/// 伝票の状態に応じてスポットの請求情報を登録・訂正する。
		/// </summary>
		public static void WashSpot(MySqlFacade db, SlipStatus status, Customer account, Nullable<DateTime> oldAccountDate, Nullable<DateTime> accountDate, int oldAccountId, int operatorId) {

			if(status != SlipStatus.Finish) return;

			// Stays DateTime.MinValue when both dates are null.
			var date = new DateTime();

			// The old billing date wins. For example, old null and new set gives the new date; old
			// set gives the old date whatever the new one is.
			if(oldAccountDate != null) date = (DateTime)oldAccountDate;
			else if(accountDate != null) date = (DateTime)accountDate;

			var spot = new BillWasher(account, operatorId);
			spot.Execute(db, date);

			// Runs a second wash when the account changed, for example old id 12 and new id 15,
			// using the same date. An old id of 0 means there was no previous account, so only the
			// current one is washed.
			if(oldAccountId != 0 && account.Id != oldAccountId) {
				var spot2 = new BillWasher(Customer.Create(oldAccountId), operatorId);
				spot2.Execute(db, date);
			}
		}
		#endregion
	}
}
