/*
 * A bindable delivery line holding order, customer, product and scheduling values, with every
 * setter raising change notification through RaisePropertyChangedIfSet. Setting OriginDeliveryDate
 * or OriginDeliveryTimeSlot copies the value into DeliveryDate or DeliveryTimeSlot, whose setters
 * recompute the IsModified flags against those origin values, so origins are best set before edits
 * are made. Regist inserts the line into d_delivery_items and reads the generated id back on the
 * same facade; Update later uses that Id in its where clause to store the order id, date and slot.
 * Slot text is parsed into a start hour or a length in minutes, Status text is mapped to
 * SlipStatus, and status changes and termination are passed to DeliverManager.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using Infragistics.Documents.Excel;
using Livet;
using Livet.Messaging;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Database;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Delivery;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Telterio
{
    public class MelbefenDeliveryItem : NotificationObject
    {
        private bool _IsChecked;
        private bool _isLinkedToOrder;
        private bool _IsModifiedDeliveryDate;
        private bool _IsModifiedDeliveryTimeSlot;

        private string _OrderCode;
        private string _OrderNumber;
        private DateTime? _OrderUpdateDate;
        private DateTime? _ReceivedDate;
        private int _ReceivedId;
        private DateTime? _DeliveryDate;
        private string _DeliveryTimeSlot;
        private string _CustomerName;
        private int _CustomerPrefectureId;
        private string _CustomerAddress;
        private string _CustomerPhone;
        private string _CustomerZip;
        /// <summary>
        /// Origin values are the baseline that the two IsModified flags compare against; the
        /// editable DeliveryDate and DeliveryTimeSlot start from them.
        /// </summary>
        private DateTime? _OriginDeliveryDate;
        private string _OriginDeliveryTimeSlot;
        private string _ProductCode;
        private int _ProductCount;
        private string _ProductName;
        private string _Status;
        private decimal? _TotalSize;
        private decimal? _Weight;
        private string _DeliveryStyle;
        private string _AssemblyMinutes;
        private string _Cbm;
        private string _Note;
        private int _OrderId;
        private int _DriverId;
        private bool _IsCanceld;
        private SlipStatus _SlipStatus;

        /// <summary>
        /// Stays 0 until Regist reads back last_insert_id or a caller assigns it; Update uses it to
        /// pick the row, so it must be set before Update runs.
        /// </summary>
        public int Id { get; set; }

        public bool IsChecked
        {
            get { return _IsChecked; }
            set { RaisePropertyChangedIfSet(ref _IsChecked, value); }
        }

        public bool IsLinkedToOrder
        {
            get { return _isLinkedToOrder; }
            set { RaisePropertyChangedIfSet(ref _isLinkedToOrder, value); }
        }

        public bool IsModifiedDeliveryDate
        {
            get { return _IsModifiedDeliveryDate; }
            set { RaisePropertyChangedIfSet(ref _IsModifiedDeliveryDate, value); }
        }

        public bool IsModifiedDeliveryTimeSlot
        {
            get { return _IsModifiedDeliveryTimeSlot; }
            set { RaisePropertyChangedIfSet(ref _IsModifiedDeliveryTimeSlot, value); }
        }

        public string OrderCode
        {
            // A null backing value reads as an empty string. Most string properties below follow
            // the same pattern, so their getters never return null.
            get => _OrderCode ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _OrderCode, value);
        }

        public string OrderNumber
        {
            get => _OrderNumber ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _OrderNumber, value);
        }

        public DateTime? OrderUpdateDate
        {
            get => _OrderUpdateDate;
            set => RaisePropertyChangedIfSet(ref _OrderUpdateDate, value);
        }

        public DateTime? ReceivedDate
        {
            get => _ReceivedDate;
            set => RaisePropertyChangedIfSet(ref _ReceivedDate, value);
        }

        public int ReceivedId
        {
            get => _ReceivedId;
            set => RaisePropertyChangedIfSet(ref _ReceivedId, value);
        }

        public DateTime? DeliveryDate
        {
            get => _DeliveryDate;
            set
            {
                RaisePropertyChangedIfSet(ref _DeliveryDate, value);
                // The flag is recomputed on every set, even when RaisePropertyChangedIfSet saw no
                // change. Nullable comparison treats two nulls as equal, while null against a date
                // counts as modified.
                IsModifiedDeliveryDate = value != OriginDeliveryDate;
            }
        }

        public string DeliveryTimeSlot
        {
            get => _DeliveryTimeSlot ?? string.Empty;
            set
            {
                RaisePropertyChangedIfSet(ref _DeliveryTimeSlot, value);
                // This compares with the OriginDeliveryTimeSlot getter, which turns a null origin
                // into an empty string. So an empty slot against a null origin counts as
                // unmodified.
                IsModifiedDeliveryTimeSlot = (value != OriginDeliveryTimeSlot);
            }
        }

        public string CustomerName
        {
            get => _CustomerName ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _CustomerName, value);
        }
        public int CustomerPrefectureId
        {
            get => _CustomerPrefectureId;
            set => RaisePropertyChangedIfSet(ref _CustomerPrefectureId, value);
        }

        public string CustomerAddress
        {
            get => _CustomerAddress ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _CustomerAddress, value);
        }

        public string CustomerPhone
        {
            get => _CustomerPhone ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _CustomerPhone, value);
        }

        public string CustomerZip
        {
            get => _CustomerZip ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _CustomerZip, value);
        }

        public DateTime? OriginDeliveryDate
        {
            get => _OriginDeliveryDate;
            set
            {
                RaisePropertyChangedIfSet(ref _OriginDeliveryDate, value);
                // The field is assigned first so that the DeliveryDate setter compares against the
                // new origin. Resetting the current date to it therefore also clears
                // IsModifiedDeliveryDate.
                DeliveryDate = _OriginDeliveryDate;
            }
        }

        public string OriginDeliveryTimeSlot
        {
            get => _OriginDeliveryTimeSlot ?? string.Empty;
            set
            {
                RaisePropertyChangedIfSet(ref _OriginDeliveryTimeSlot, value);
                // This passes the raw field, not the getter, so it resets the editable slot to
                // exactly the value just stored.
                DeliveryTimeSlot = _OriginDeliveryTimeSlot;
            }
        }

        public string ProductCode
        {
            get => _ProductCode ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _ProductCode, value);
        }

        public int ProductCount
        {
            get => _ProductCount;
            set => RaisePropertyChangedIfSet(ref _ProductCount, value);
        }

        public string ProductName
        {
            get => _ProductName ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _ProductName, value);
        }

        public string Status
        {
            get => _Status ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _Status, value);
        }

        public decimal? TotalSize
        {
            get => _TotalSize;
            set => RaisePropertyChangedIfSet(ref _TotalSize, value);
        }

        public decimal? Weight
        {
            get => _Weight;
            set => RaisePropertyChangedIfSet(ref _Weight, value);
        }

        public string DeliveryStyle
        {
            get => _DeliveryStyle ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _DeliveryStyle, value);
        }

        public string AssemblyMinutes
        {
            get => _AssemblyMinutes ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _AssemblyMinutes, value);
        }

        public string Cbm
        {
            get => _Cbm ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _Cbm, value);
        }

        public string Note
        {
            get => _Note ?? string.Empty;
            set => RaisePropertyChangedIfSet(ref _Note, value);
        }

        /// <summary>
        /// Inserts this line as a new row in d_delivery_items, with created_at and updated_at set
        /// to the server's now() and both operator columns set to operatorId. It then sets Id from
        /// the same facade, so db must keep one connection across both commands.
        /// </summary>
        public void Regist(MySqlFacade db, int operatorId)
        {
            var sql = new StringBuilder();
            sql.AppendLine("insert into d_delivery_items (");
            sql.AppendLine("    order_number,");
            sql.AppendLine("    received_id,");
            sql.AppendLine("    received_date,");
            sql.AppendLine("    line_no,");
            sql.AppendLine("    customer_name,");
            sql.AppendLine("    customer_prefecture_id,");
            sql.AppendLine("    customer_address,");
            sql.AppendLine("    customer_phone,");
            sql.AppendLine("    product_code,");
            sql.AppendLine("    product_name,");
            sql.AppendLine("    product_count,");
            sql.AppendLine("    total_size,");
            sql.AppendLine("    weight,");
            sql.AppendLine("    delivery_style,");
            sql.AppendLine("    assembly_minutes,");
            sql.AppendLine("    cbm,");
            sql.AppendLine("    created_at,");
            sql.AppendLine("    created_operator_id,");
            sql.AppendLine("    updated_at,");
            sql.AppendLine("    updated_operator_id");
            sql.AppendLine(") values (");
            sql.AppendLine("    @order_number,");
            sql.AppendLine("    @received_id,");
            sql.AppendLine("    @received_date,");
            sql.AppendLine("    @line_no,");
            sql.AppendLine("    @customer_name,");
            sql.AppendLine("    @customer_prefecture_id,");
            sql.AppendLine("    @customer_address,");
            sql.AppendLine("    @customer_phone,");
            sql.AppendLine("    @product_code,");
            sql.AppendLine("    @product_name,");
            sql.AppendLine("    @product_count,");
            sql.AppendLine("    @total_size,");
            sql.AppendLine("    @weight,");
            sql.AppendLine("    @delivery_style,");
            sql.AppendLine("    @assembly_minutes,");
            sql.AppendLine("    @cbm,");
            sql.AppendLine("    now(),");
            sql.AppendLine("    @created_operator_id,");
            sql.AppendLine("    now(),");
            sql.AppendLine("    @updated_operator_id");
            sql.AppendLine(");");

            // 保存成功ならIdを取得
            using (var cmd = new MySqlCommand(sql.ToString()))
            {
                cmd.Parameters.AddWithValue("@order_number", OrderNumber ?? "");
                cmd.Parameters.AddWithValue("@received_id", ReceivedId);
                // A missing received date falls back to today. .Date drops any time part, so 14:30
                // on a given day is stored as that day at 00:00.
                cmd.Parameters.AddWithValue("@received_date", (ReceivedDate ?? DateTime.Today).Date);
                // line_no is always written as NULL by this insert.
                cmd.Parameters.AddWithValue("@line_no", DBNull.Value);
                cmd.Parameters.AddWithValue("@customer_name", CustomerName ?? "");
                // Prefecture id is written as is, so an unset value goes in as 0.
                cmd.Parameters.AddWithValue("@customer_prefecture_id", CustomerPrefectureId);
                // 保存前に前後の空白削除
                var trimedAddress = (CustomerAddress ?? "").Trim();
                // Only the address is trimmed; the other text columns are stored exactly as held.
                cmd.Parameters.AddWithValue("@customer_address", trimedAddress);
                cmd.Parameters.AddWithValue("@customer_phone", CustomerPhone ?? "");
                cmd.Parameters.AddWithValue("@product_code", ProductCode ?? "");
                cmd.Parameters.AddWithValue("@product_name", ProductName ?? "");
                cmd.Parameters.AddWithValue("@product_count", ProductCount);
                // A missing size or weight is stored as 0, not NULL. The three optional text
                // columns below work differently and become NULL when empty.
                cmd.Parameters.AddWithValue("@total_size", TotalSize ?? 0);
                cmd.Parameters.AddWithValue("@weight", Weight ?? 0);
                cmd.Parameters.AddWithValue("@delivery_style", !string.IsNullOrEmpty(DeliveryStyle) ? (object)DeliveryStyle : DBNull.Value);
                cmd.Parameters.AddWithValue("@assembly_minutes", !string.IsNullOrEmpty(AssemblyMinutes) ? (object)AssemblyMinutes : DBNull.Value);
                cmd.Parameters.AddWithValue("@cbm", !string.IsNullOrEmpty(Cbm) ? (object)Cbm : DBNull.Value);
                cmd.Parameters.AddWithValue("@created_operator_id", operatorId);
                cmd.Parameters.AddWithValue("@updated_operator_id", operatorId);

                db.ExecuteNonQuery(cmd);

                // 同一コネクション上の直後のInsertの結果id.
                cmd.CommandText = "select last_insert_id();";
                cmd.Parameters.Clear();
                var flg = db.ExecuteScalar(cmd);
                // If the scalar is null or DBNull, Id keeps its previous value.
                if (flg != null && (flg != DBNull.Value))
                {
                    Id = Convert.ToInt32(flg);
                }
            }
        }

        /// <summary>
        /// Builds one tab-separated line: code, name, total size, weight. With the format
        /// "#,##0.#", a size of 1234.56 becomes "1,234.6", 1234 becomes "1,234" and null becomes
        /// "0". Separators follow the current culture.
        /// </summary>
        public string ToOrderNoteLine()
        {
            var productCode = ProductCode ?? string.Empty;
            var productName = ProductName ?? string.Empty;
            var totalSize = TotalSize.GetValueOrDefault().ToString("#,##0.#");
            var weight = Weight.GetValueOrDefault().ToString("#,##0.#");
            return productCode + "\t" + productName + "\t" + totalSize + "\t" + weight;
        }

        /// <summary>
        /// Opens its own connection from ConnectionInfo.ConnectionString and disposes it
        /// afterwards. Use the overload that takes a facade to share a connection with other
        /// statements.
        /// </summary>
        public void Update(int orderId, int operatorId)
        {
            using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                Update(db, orderId, operatorId);
            }
        }

        /// <summary>
        /// Writes orderId into denpyou_id together with the current DeliveryDate and
        /// DeliveryTimeSlot, stamps updated_at and operator, and matches the row by Id. It does not
        /// reset the origin values or the IsModified flags.
        /// </summary>
        public void Update(MySqlFacade db, int orderId, int operatorId)
        {
            var sql = new StringBuilder();
            sql.AppendLine("update d_delivery_items ");
            sql.AppendLine("set ");
            sql.AppendLine("    denpyou_id = @denpyou_id,");
            sql.AppendLine("    delivery_date = @delivery_date,");
            sql.AppendLine("    delivery_time_slot = @delivery_time_slot, ");
            sql.AppendLine("    updated_at = now(),");
            sql.AppendLine("    updated_operator_id = @updated_operator_id ");
            sql.AppendLine("where id = @id;");

            using (var cmd = new MySqlCommand(sql.ToString()))
            {
                cmd.Parameters.AddWithValue("@denpyou_id", orderId);
                cmd.Parameters.AddWithValue("@delivery_date", DeliveryDate);
                // The getter is used here, so a null slot is written as an empty string rather
                // than NULL.
                cmd.Parameters.AddWithValue("@delivery_time_slot", DeliveryTimeSlot);
                cmd.Parameters.AddWithValue("@updated_operator_id", operatorId);
                cmd.Parameters.AddWithValue("@id", Id);
                db.ExecuteNonQuery(cmd);
            }
        }
        /// <summary>
        /// Returns the slot length in minutes. For example, "9-12" gives 180, and "22-2" gives
        /// -1200, which wraps to 240. An empty or unreadable slot returns 0, and the null branch of
        /// int? is never used.
        /// </summary>
        public int? GetDeliveryTimeSlotSubId()
        {
            var slot = DeliveryTimeSlot;
            if (string.IsNullOrWhiteSpace(slot)) return 0;

            if (TryParseSlot(slot, out var start, out var end))
            {
                double diff = (end - start).TotalMinutes;
                // Adding a day handles slots that cross midnight. It also makes equal start and
                // end, such as "9-9", count as 1440 minutes.
                if (diff <= 0) diff += 24 * 60;
                return Convert.ToInt32(diff);
            }

            // 解釈不能の場合
            return 0;
        }
        /// <summary>
        /// Returns the start hour of the slot. "14-16" gives 14. A single value such as "9:30"
        /// falls through to TryParseSingleHour and gives 9. Unreadable text gives 0, which cannot
        /// be told apart from a slot that starts at midnight.
        /// </summary>
        public int? GetDeliveryTimeSlotHour()
        {
            var slot = DeliveryTimeSlot;
            if (string.IsNullOrWhiteSpace(slot)) return 0;

            // 期待形式：
            // - "HH-HH"：時間枠の開始・終了
            // - "H-H"：時間枠の開始・終了
            if (TryParseSlot(slot, out var start, out _))
            {
                return start.Hours; // 開始時刻の「時」(0-23）
            }

            // 期待形式：
            // - "HH"
            // - "H"
            if (TryParseSingleHour(slot, out var one))
            {
                return one.Hours;
            }

            // 解釈不能の場合
            return 0;
        }

        /// <summary>
        /// Parses "H-H", "HH:MM-HH:MM" and mixed forms into start and end times of day, returning
        /// false with both set to zero when the text does not fit. End may come before start;
        /// callers handle that wrap themselves.
        /// </summary>
        private static bool TryParseSlot(string slot, out TimeSpan start, out TimeSpan end)
        {
            start = TimeSpan.Zero;
            end = TimeSpan.Zero;
            if (string.IsNullOrWhiteSpace(slot)) return false;

            // 全角ハイフン/ダッシュ対応
            var normalized = slot
                .Replace('－', '-')
                .Replace('–', '-')
                .Replace('〜', '-')
                .Replace('～', '-')
                .Trim();

            // Hours are one or two digits with optional ":MM", and spaces are allowed around the
            // dash. The replacements above are what let full-width and wave-dash separators match
            // the plain '-'.
            var m = Regex.Match(normalized, @"^\s*(\d{1,2})(?::(\d{2}))?\s*-\s*(\d{1,2})(?::(\d{2}))?\s*$");
            if (!m.Success) return false;

            // In .NET regex, \d also matches non-ASCII decimal digits, which int.TryParse rejects.
            // These checks can therefore still fail after the pattern has matched.
            if (!int.TryParse(m.Groups[1].Value, out int h1)) return false;
            int m1 = 0;
            if (m.Groups[2].Success && !int.TryParse(m.Groups[2].Value, out m1)) return false;
            if (!int.TryParse(m.Groups[3].Value, out int h2)) return false;
            int m2 = 0;
            if (m.Groups[4].Success && !int.TryParse(m.Groups[4].Value, out m2)) return false;

            // 範囲ガード
            h1 = Math.Max(0, Math.Min(23, h1));
            h2 = Math.Max(0, Math.Min(23, h2));
            m1 = Math.Max(0, Math.Min(59, m1));
            m2 = Math.Max(0, Math.Min(59, m2));

            // The values were clamped above, not rejected: "25-30" becomes 23:00 to 23:00, and
            // "9:75-10" starts at 9:59.
            start = new TimeSpan(h1, m1, 0);
            end = new TimeSpan(h2, m2, 0);
            return true;
        }

        /// <summary>
        /// "9", "09", "09:30" などをパースして時刻として返す
        /// </summary>
        private static bool TryParseSingleHour(string slot, out TimeSpan result)
        {
            result = TimeSpan.Zero;
            if (string.IsNullOrWhiteSpace(slot)) return false;

            // 全角ハイフン/ダッシュ対応
            string normalized = slot
                .Replace('－', '-')
                .Replace('–', '-')
                .Replace('〜', '-')
                .Replace('～', '-')
                .Trim();

            // "9" or "09" or "09:30" みたいなパターン
            var m = Regex.Match(normalized, @"^\s*(\d{1,2})(?::(\d{2}))?\s*$");
            // This pattern allows only one hour with optional minutes, so any text that still
            // holds a separator fails here and the caller returns 0.
            if (!m.Success) return false;

            if (!int.TryParse(m.Groups[1].Value, out int h)) return false;
            int min = 0;
            if (m.Groups[2].Success && !int.TryParse(m.Groups[2].Value, out min)) return false;

            // ガード
            h = Math.Max(0, Math.Min(23, h));
            // Out-of-range values are clamped the same way as in TryParseSlot, so "30" gives
            // 23:00.
            min = Math.Max(0, Math.Min(59, min));

            result = new TimeSpan(h, min, 0);
            return true;
        }

        /// <summary>
        /// OrderId and DriverId are passed to DeliverManager by UpdateOrderStatus and
        /// TerminateOrder.
        /// </summary>
        public int OrderId { get => _OrderId; set => RaisePropertyChangedIfSet(ref _OrderId, value); }

        public int DriverId { get => _DriverId; set => RaisePropertyChangedIfSet(ref _DriverId, value); }

        public bool IsCanceld { get => _IsCanceld; set => RaisePropertyChangedIfSet(ref _IsCanceld, value); }

        /// <summary>
        /// This held SlipStatus is separate from the Status text. TerminateOrder uses this one,
        /// while ToSlipStatus only derives a value from Status and never sets it.
        /// </summary>
        public SlipStatus SlipStatus { get => _SlipStatus; set => RaisePropertyChangedIfSet(ref _SlipStatus, value); }

        /// <summary>
        /// Maps the trimmed Status text to SlipStatus. Empty text and "日程調整中" both give None, and
        /// each listed label gives its member. For example, "配送中" gives Deliver.
        /// </summary>
        public SlipStatus ToSlipStatus()
        {
            var status = (Status ?? string.Empty).Trim();
            if (string.IsNullOrEmpty(status)) return SlipStatus.None;

            switch (status)
            {
                case "日程調整中": return SlipStatus.None;
                case "未配車": return SlipStatus.Unallocated;
                case "求車中": return SlipStatus.SeekingCar;
                case "手配中": return SlipStatus.Arranged;
                case "待機中": return SlipStatus.Waiting;
                case "引取中": return SlipStatus.Receipt;
                case "配送中": return SlipStatus.Deliver;

                // Both completion spellings map to Delivered.
                case "完了":
                case "完了済み":
                    return SlipStatus.Delivered;

                case "確定": return SlipStatus.Fixed;

                // Any other text is tried as an enum member name, without case, for example
                // "Deliver". Because Enum.TryParse also accepts numbers, text such as "3" maps
                // to that numeric value.
                default:
                    // 他の表記は Enum 名として解釈
                    if (Enum.TryParse<SlipStatus>(status, ignoreCase: true, out var parsed))
                        return parsed;

                    // 未知は None
                    return SlipStatus.None;
            }
        }

        public bool UpdateOrderStatus(OperatorInfo info, SlipStatus status)
        {
            // The manager gets the target status together with this line's OrderId and DriverId. A
            // missing OrderUpdateDate is replaced by the current local time.
            var man = new DeliverManager(info, OrderId, status, DriverId, OrderUpdateDate ?? DateTime.Now);
            var flg = man.UpdateOrderStatus();
            // The cancel charge is reset only after the status update succeeded, for a cancelled
            // line, and when the new status sorts before Delivered. This depends on the declared
            // numeric order of SlipStatus.
            if (flg && IsCanceld && (int)status < (int)SlipStatus.Delivered)
            {
                man.ResetCancelCharge();
            }
            return flg;
        }

        /// <summary>
        /// Ends the order with the held SlipStatus rather than one derived from Status. Only on
        /// success is the line unchecked; on failure IsChecked keeps its value.
        /// </summary>
        public bool TerminateOrder(OperatorInfo info)
        {
            var status = SlipStatus;
            var man = new DeliverManager(info, OrderId, status, DriverId, OrderUpdateDate ?? DateTime.Now);
            var flg = man.TerminateOrder();
            if (flg)
            {
                IsChecked = false;
            }
            return flg;
        }
    }
}
