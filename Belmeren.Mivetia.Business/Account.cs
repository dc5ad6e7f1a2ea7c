/*
 * Holds one account's payment settings (cutoff, payment day, payment method and its name, site,
 * transfer type, completion-report flag) and a discount ratio or amount, and loads them from
 * MySQL. The id constructors call SetPayment, which runs one query on m_kokyaku joined to item and
 * copies the first row into the fields. SetDiscount is called separately with a pattern id and
 * fills Ratio and Price from the account's discount rows. Each loader has one overload that opens
 * and disposes its own connection and one that uses a MySqlFacade the caller supplies. Changing Id
 * afterwards only stores the new value; nothing is reloaded by that.
 */
using System;
using System.Reflection;
using System.Text;

using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities.Message;
using Belmeren.Database;
using MySql.Data.MySqlClient;
using System.Data;
using System.Linq;

namespace Belmeren.dss.Business {
    /// <summary>
    /// 請負先データを保有します。請負先情報を取得します。
    /// </summary>
    public sealed class Account {

        #region Const

        /// <summary>
        /// Fallback used wherever a payment day of 0 appears: the Payment getter and setter replace
        /// 0 with it, and Clear resets both CutOff and Payment to it.
        /// </summary>
        private const int _EndOfMonth = 30;

        #endregion

        /// <summary>
        /// 請負先IDのメンバ。
        /// </summary>
        private int _Id = 0;

        /// <summary>
        /// 完了報告使用フラグのメンバ。
        /// </summary>
        private bool _IsCompletionReport;

        /// <summary>
        /// 締日のメンバ
        /// </summary>
        private int _CutOff = 30;

        /// <summary>
        /// 支払日のメンバ
        /// </summary>
        private int _Payment = 30;

        /// <summary>
        /// 支払方法名のメンバ	
        /// </summary>
        private string _PaymentName = "";

        /// <summary>
        /// 支払方法IDのメンバ
        /// </summary>
        private PaymentWay _PaymentWay;

        /// <summary>
        /// 支払サイトのメンバ
        /// </summary>
        private int _Site = 1;

        /// <summary>
        /// 領収書の消費税の割引価格
        /// </summary>
        private decimal _Price;

        /// <summary>
        /// 領収書の消費税の割引き率
        /// </summary>
        private decimal _Ratio;

        /// <summary>
        /// 振込区分
        /// </summary>
        private ItemDef.Transfer _Transfer = ItemDef.Transfer.Transfer1;

        /// <summary>
        /// 現在のインスタンスを初期化します。
        /// </summary>
        public Account() {
        }

        /// <summary>
        /// 現在のインスタンスを初期化し、指定した請負先IDの指示をもとに請負先情報を取得します。
        /// </summary>
        /// <param name="id">請負先ID</param>
        public Account(int id) {
            _Id = id;
            // Loading is skipped when SystemInfo has no instance or the id is 0, so such an object
            // keeps the field initializer values (CutOff and Payment 30, Site 1, Transfer1).
            if (SystemInfo.HasInstance && _Id != 0)
                SetPayment();
        }

        /// <summary>
        /// 現在のインスタンスを初期化し、指定した請負先IDの指示をもとに請負先情報を取得します。
        /// </summary>
        /// <param name="id">請負先ID</param>
        /// <param name="db">データーベース</param>
        public Account(int id, MySqlFacade db) {
            _Id = id;
            // Same guard as the single-argument constructor; the caller's connection is used and
            // left open, because SetPayment(db) does not dispose it.
            if (SystemInfo.HasInstance && _Id != 0)
                SetPayment(db);
        }

        #region public property

        /// <summary>
        /// 締日を取得または設定します。
        /// </summary>
        public int CutOff {
            get { return _CutOff; }
            set { _CutOff = value; }
        }

        /// <summary>
        /// 請負先IDを取得または設定します。
        /// </summary>
        public int Id {
            get { return _Id; }
            set {
                // Assigning a new id does not reload anything, so payment and discount values
                // already loaded still belong to the old id until SetDiscount runs again or a new
                // instance is built.
                if (_Id == value)
                    return;

                _Id = value;
            }
        }

        /// <summary>
        /// 完了報告使用フラグを取得または設定します。
        /// </summary>
        public bool IsCompletionReport {
            get { return _IsCompletionReport; }
            set { _IsCompletionReport = value; }
        }

        /// <summary>
        /// 支払日を取得または設定します。
        /// </summary>
        public int Payment {
            get {
                // The getter writes 30 back into the field when it finds 0, so a stored 0 is never
                // returned; for example a NULL shiharai_bi, which SetPayment stores as 0, reads
                // back as 30.
                if (_Payment == 0)
                    _Payment = _EndOfMonth;

                return _Payment;
            }
            set {
                if (_Payment == value)
                    return;

                // Setting 0 stores 30 instead, so Payment = 0 followed by a read gives 30.
                if (value == 0)
                    value = _EndOfMonth;

                _Payment = value;
            }
        }

        /// <summary>
        /// 支払方法名を取得します。
        /// </summary>
        public string PaymentName {
            get { return _PaymentName; }
        }

        /// <summary>
        /// 支払方法IDを取得または設定します。
        /// </summary>
        public PaymentWay PaymentWay {
            get { return _PaymentWay; }
            set { _PaymentWay = value; }
        }

        /// <summary>
        /// 値引き額を取得します。
        /// </summary>
        public decimal Price {
            get { return _Price; }
        }

        /// <summary>
        /// 値引き率を取得します。
        /// </summary>
        public decimal Ratio {
            get { return _Ratio; }
        }

        /// <summary>
        /// 支払サイトを取得または設定します。
        /// </summary>
        public int Site {
            get { return _Site; }
            set { _Site = value; }
        }

        /// <summary>
        /// 振込区分を取得または設定します。
        /// </summary>
        public ItemDef.Transfer Transfer {
            get { return _Transfer; }
            set { _Transfer = value; }
        }

        #endregion

        /// <summary>
        /// すべての値を初期値に戻します。
        /// </summary>
        public void Clear() {
            // Note that this gives Site 0 and PaymentWay Cash, whereas a newly constructed
            // instance starts with Site 1 and the default PaymentWay value.
            _Id = 0;
            _PaymentWay = PaymentWay.Cash;
            _CutOff = _Payment = _EndOfMonth;
            _Site = 0;
            _Ratio = 0;
            _IsCompletionReport = false;
            _Price = 0;
            _Transfer = ItemDef.Transfer.Transfer1;
        }

        /// <summary>
        /// 請負先の割引率と割引額を取得します。
        /// </summary>
        /// <param name="patternId">割引パターンID</param>
        public void SetDiscount(int patternId) {

            // Only MySqlException is caught and reported in a message box; any other exception,
            // such as a failed conversion, reaches the caller. If no row matches patternId, Ratio
            // and Price keep the values they held before.
            try {

                DataTable table = null;
                EnumerableRowCollection<DataRow> rows;

                // The connection is closed as soon as the table is read; the rows are then
                // processed from the in-memory table.
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                    table = db.GetDataTable(OrderSelector.GetCustomerDiscount(_Id));
                }
                // No discount rows for this account: returns without touching Ratio or Price.
                if (table?.Rows.Count == 0 )
                    return;

                rows = table?.AsEnumerable().Where(row => row.ToInt32("pattern_id") == patternId);

                // Only the first row with the requested pattern_id counts. Rate type takes
                // waribiki_ritsu and zeroes Price, Price type takes waribiki_gaku and zeroes
                // Ratio, and any other type zeroes both, so after a match at least one of the two
                // is 0; a DBNull in the chosen column gives 0.
                if (rows.Any()) {
                    var row = rows.First();
                    var type = (ItemDef.DiscountUseType)(Convert.ToByte(row["waribiki_shiyou_kubun_id"]));
                    switch (type) {
                        case ItemDef.DiscountUseType.Rate:
                            if (row["waribiki_ritsu"] is DBNull)
                                _Ratio = 0;
                            else
                                _Ratio = row.ToDecimal("waribiki_ritsu");

                            _Price = 0;
                            break;
                        case ItemDef.DiscountUseType.Price:
                            _Ratio = 0;
                            if (row["waribiki_gaku"] is DBNull)
                                _Price = 0;
                            else
                                _Price = row.ToDecimal("waribiki_gaku");
                            break;
                        default:
                            _Ratio = _Price = 0;
                            break;
                    }
                }
                // Reset drops the table's rows and columns once the values have been copied into
                // the fields.
                table?.Reset();
            }
            catch (MySql.Data.MySqlClient.MySqlException ex) {
                TopMostMessageBox.ShowError(string.Format(MessageText.ErrorDatabaseSelect, ex.Message), "Account.GetInfo");
            }
        }

        /// <summary>
        /// 請負先の割引率と割引額を取得します。
        /// </summary>
        /// <param name="patternId">割引パターンID</param>
        /// <param name="db">データーベース</param>
        public void SetDiscount(int patternId, MySqlFacade db) {
            // Gives the same result as the overload above, but reads through the caller's
            // connection, which stays open, and filters with a DataView RowFilter instead of LINQ.
            try {
                using (DataTable table = db.GetDataTable(OrderSelector.GetCustomerDiscount(_Id))) {
                    // 割引データがなかったら抜ける
                    if (table.Rows.Count == 0)
                        return;

                    var view = table.DefaultView;
                    view.RowFilter = string.Format("pattern_id = {0}", patternId);
                    if (view.Count > 0) {
                        // The direct (byte) cast unboxes, so the column must arrive as a boxed
                        // byte; any other type throws InvalidCastException, which the
                        // MySqlException handler does not catch. The first overload uses
                        // Convert.ToByte instead.
                        var type = (ItemDef.DiscountUseType)((byte)view[0]["waribiki_shiyou_kubun_id"]);
                        switch (type) {
                            case ItemDef.DiscountUseType.Rate:
                                if (view[0]["waribiki_ritsu"] is DBNull)
                                    _Ratio = 0;
                                else
                                    _Ratio = Convert.ToDecimal(view[0]["waribiki_ritsu"]);
                                _Price = 0;
                                break;
                            case ItemDef.DiscountUseType.Price:
                                _Ratio = 0;
                                if (view[0]["waribiki_gaku"] is DBNull)
                                    _Price = 0;
                                else
                                    _Price = Convert.ToDecimal(view[0]["waribiki_gaku"]);
                                break;
                            default:
                                _Ratio = _Price = 0;
                                break;
                        }
                    }
                    // The filter is removed before the table is reset, leaving the default view
                    // unfiltered.
                    view.RowFilter = null;
                    table.Reset();
                }
            }
            catch (MySql.Data.MySqlClient.MySqlException ex) {
                TopMostMessageBox.ShowError(string.Format(MessageText.ErrorDatabaseSelect, ex.Message), "Account.GetInfo");
            }
        }

        /// <summary>
        /// 請負先の支払情報を取得します。
        /// </summary>
        private void SetPayment() {
            // Opens and disposes a connection around the shared query in SetPayment(db).
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                SetPayment(db);
            }
        }

        /// <summary>
        /// 請負先の支払情報を取得します。
        /// </summary>
        /// <param name="db">データーベース</param>
        private void SetPayment(MySqlFacade db) {

            StringBuilder sb = new StringBuilder();

            sb.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());

            // The join keeps only item rows with id 17 (ItemDef.ItemId.PayWay) whose sub_id equals
            // the account's shiharai_houhou_id, and only account rows with sakujo_flg 0; if either
            // side is missing no row comes back and every field stays unchanged.
            sb.AppendLine("select ");
            sb.AppendLine("      mk.kokyaku_mei, ");
            sb.AppendLine("      mk.shiharai_houhou_id , ");
            sb.AppendLine("      i.value as shiharai_houhou, ");
            sb.AppendLine("      mk.shime_bi , ");
            // shiharai_bi 0 becomes 30 and NULL becomes 0 here; that 0 is then turned into 30 by
            // the Payment getter, so both cases read back as 30.
            sb.AppendLine("      case when mk.shiharai_bi = 0 then 30 else coalesce( mk.shiharai_bi, 0 ) end as shiharai_bi, ");
            sb.AppendLine("      mk.shiharai_site , ");
            sb.AppendLine("      mk.furikomi_id, ");
            sb.AppendLine("      mk.shuuryou_houkoku_umu_flg ");
            sb.AppendLine("from  m_kokyaku mk ");
            sb.AppendLine("   inner join item i ");
            sb.AppendLine("       on mk.id = @kokyaku_id and mk.shiharai_houhou_id = i.sub_id and i.id = 17 and mk.sakujo_flg = 0 ");

            using (var mc = new MySqlCommand(sb.ToString())) {

                mc.Parameters.AddWithValue("@kokyaku_id", _Id);

                using (var dt = db.GetDataTable(mc)) {
                    // Only the first row is copied. The (PaymentWay) and (byte) casts unbox
                    // directly, so those columns must arrive as exactly the enum's underlying type
                    // and as byte; any other type throws, and nothing in this method catches it.
                    if (dt.Rows.Count > 0) {
                        DataRow row = dt.Rows[0];
                        _PaymentName = row["shiharai_houhou"].ToString();
                        _PaymentWay = (PaymentWay)row["shiharai_houhou_id"];
                        _CutOff = row.ToInt32("shime_bi");
                        _Payment = row.ToInt32("shiharai_bi");
                        _Site = row.ToInt32("shiharai_site");
                        _Transfer = (ItemDef.Transfer)((byte)row["furikomi_id"]);
                        // A numeric flag value converts to true when it is nonzero.
                        _IsCompletionReport = Convert.ToBoolean(row["shuuryou_houkoku_umu_flg"]);
                    }
                    dt.Reset();
                }

            }
        }
    }
}
