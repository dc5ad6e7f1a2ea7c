/*
 * Holds one spot dispatch order as a change-notifying object and writes some edits straight back
 * to MySQL. Car numbers, the two highway flags and the two schedules each keep an origin copy. The
 * Origin setters fill that copy first and then the live property, so loading raises notifications
 * without a write. A later live change that differs from the copy is written at once and becomes
 * the new copy. Alocate hands the order to DeliverManager for dispatch and, on success, upserts
 * both car numbers in one statement, while SetIsOver and SetPatternColor derive display state from
 * status, course and the pickup schedule.
 */
using System;
using System.Reflection;
using System.Text;
using System.Windows.Media;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using MySqlClient = MySql.Data.MySqlClient;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// スポット配車情報
    /// </summary>
    public sealed class SpotDelivery : Delivery
    {
        #region フィールド

        /// <summary>
        /// Live car numbers as edited; the setters compare them with the _Origin fields to decide
        /// whether a database write is due.
        /// </summary>
        private string _CarNumber;
        private string _CarNumber2;
        private DateTime? _DeliveryDate;

        /// <summary>
        /// 通知対象データを表すフラグ
        /// </summary>
        private bool _IsNotice;

        /// <summary>
        /// Last loaded or last written car numbers; the live setters update these after each write,
        /// so an unchanged value is never written twice.
        /// </summary>
        private string _OriginCarNumber;
        private string _OriginCarNumber2;
        /// <summary>
        /// Row brush; the setter freezes the current brush before replacing it.
        /// </summary>
        private Brush _PatternColor;

        /// <summary>
        /// 経由個数
        /// </summary>
        private int _StopatCount;

        /// <summary>
        /// 経由情報
        /// </summary>
        private string _StopatInfo;

        /// <summary>
        /// Each highway flag pairs with an origin copy; a live change that differs from its copy
        /// rewrites the order's custom_option column with both live flags.
        /// </summary>
        private bool _OriginIsHighwayClient;
        private bool _IsHighwayClient;
        private bool _OriginIsHighwayNight;
        private bool _IsHighwayNight;

        /// <summary>
        /// 集荷開始予定日時
        /// </summary>
        private DateTime? _ReceiptSchedule;

        /// <summary>
        /// 集荷先住所
        /// </summary>
        private string _ReceiptAddress;

        /// <summary>
        /// 集荷完了時刻
        /// </summary>
        private DateTime? _ReceiptFinish;

        /// <summary>
        /// 集荷先得意先
        /// </summary>
        private int _ReceiptId;

        /// <summary>
        /// 集荷先名称
        /// </summary>
        private string _ReceiptName;

        /// <summary>
        /// 集荷先現場
        /// </summary>
        private string _ReceiptReserve;

        /// <summary>
        /// 納品開始予定日時
        /// </summary>
        private DateTime? _DeliverSchedule;

        /// <summary>
        /// 納品先住所
        /// </summary>
        private string _DeliverAddress;

        /// <summary>
        /// 納品完了時刻
        /// </summary>
        private DateTime? _DeliverFinish;

        /// <summary>
        /// 納品先得意先
        /// </summary>
        private int _DeliverId;

        /// <summary>
        /// 納品先稼動情報
        /// </summary>
        private string _DeliverInfo;

        /// <summary>
        /// 納品先名称
        /// </summary>
        private string _DeliverName;

        /// <summary>
        /// 納品先現場
        /// </summary>
        private string _DeliverReserve;

        /// <summary>
        /// Origin copies of the two schedules, filled through OriginReceiptSchedule and
        /// OriginDeliverSchedule when values are loaded.
        /// </summary>
        private DateTime? _OriginReceiptSchedule;
        private DateTime? _OriginDeliverSchedule;

        #endregion フィールド

        #region プロパティ

        /// <summary>
        /// 車番1
        /// </summary>
        public string CarNumber
        {
            // Null is returned as an empty string, so the Trim calls in the update methods and the
            // concatenation in Vehicles.Create always get a non-null value.
            get { return _CarNumber ?? ""; }
            set
            {
                // Equals compares the raw field, so a change from null to an empty string still
                // counts as a change and raises a notification.
                if (Equals(_CarNumber, value))
                {
                    return;
                }
                _CarNumber = value;
                // The change is announced before any database write is attempted.
                RaisePropertyChanged();

                // Car numbers are written back only once the order is past ARRIVE and differ from
                // the loaded or last saved value, so setting the number while loading, or on an
                // order still at or before ARRIVE, issues no database write.
                if (Status > SlipStatus.ARRIVE && _CarNumber != _OriginCarNumber)
                {
                    this.UpdateCarNumber();
                    _OriginCarNumber = _CarNumber;
                }
            }
        }

        /// <summary>
        /// 車番2
        /// </summary>
        public string CarNumber2
        {
            // Same null-to-empty mapping as CarNumber.
            get { return _CarNumber2 ?? ""; }
            set
            {
                if (Equals(_CarNumber2, value))
                {
                    return;
                }
                _CarNumber2 = value;
                RaisePropertyChanged();

                // Same rule as CarNumber, for the second number only: an order past ARRIVE whose
                // value differs from the loaded or last saved one.
                if (Status > SlipStatus.ARRIVE && _CarNumber2 != _OriginCarNumber2)
                {
                    this.UpdateCarNumber2();
                    _OriginCarNumber2 = _CarNumber2;
                }
            }
        }

        /// <summary>
        /// 受注日
        /// </summary>
        public DateTime? DeliveryDate
        {
            get { return _DeliveryDate; }
            set
            {
                if (_DeliveryDate == value)
                {
                    return;
                }
                _DeliveryDate = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 表示用工程序列
        /// </summary>
        public int DiplayCourse
        {
            // Caps the course for display: a Course of 1200 shows as 999, while 42 shows
            // unchanged; SetIsOver still reads the uncapped Course.
            get
            {
                if (Course > 999)
                {
                    return 999;
                }
                return Course;
            }
        }

        /// <summary>
        /// 通知対象データかどうかを表すフラグを取得・設定します。
        /// </summary>
        /// <returns>
        /// 通知対象データならば true。それ以外は false。
        /// </returns>
        public bool IsNotice
        {
            get { return _IsNotice; }
            set
            {
                if (_IsNotice == value)
                {
                    return;
                }
                _IsNotice = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 車番1(オリジナル)
        /// </summary>
        public string OriginCarNumber
        {
            get { return _OriginCarNumber; }
            set
            {
                if (_OriginCarNumber == value)
                {
                    return;
                }
                // The origin is stored first, so when CarNumber then compares live with origin
                // they match and no write happens; this is how a value is loaded without being
                // saved.
                this.CarNumber = _OriginCarNumber = value;
            }
        }

        /// <summary>
        /// 車番2(オリジナル)
        /// </summary>
        public string OriginCarNumber2
        {
            get { return _OriginCarNumber2; }
            set
            {
                if (_OriginCarNumber2 == value)
                {
                    return;
                }
                // Same load path for the second number: origin first, then the live value, so no
                // write is issued.
                this.CarNumber2 = _OriginCarNumber2 = value;
            }
        }

        public Brush PatternColor
        {
            get { return _PatternColor; }
            set
            {
                // The current brush is frozen, which makes it immutable, even when the same
                // reference is assigned again; the incoming brush is not frozen here.
                _PatternColor?.Freeze();
                // Reference comparison: a new brush of the same colour still counts as a change.
                if (ReferenceEquals(_PatternColor, value)) return;
                _PatternColor = value;
                RaisePropertyChanged();
                // HasPatternColor is only ever set to true here; assigning null leaves it as it
                // was.
                if (_PatternColor != null)
                {
                    HasPatternColor = true;
                }
            }
        }

        /// <summary>
        /// 経由個数
        /// </summary>
        public int StopatCount
        {
            get { return _StopatCount; }
            set
            {
                if (_StopatCount == value)
                {
                    return;
                }
                _StopatCount = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 経由情報
        /// </summary>
        public string StopatInfo
        {
            get { return _StopatInfo; }
            set
            {
                // The check uses the incoming value before it is normalised, so assigning an empty
                // string while the field is null passes it, stores null again and still raises a
                // notification.
                if (Equals(_StopatInfo, value))
                {
                    return;
                }
                //更新しない値として空文字を使うので、nullに変換する
                if (string.IsNullOrEmpty(value))
                {
                    _StopatInfo = null;
                }
                else
                {
                    _StopatInfo = value;
                }
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 高速情報(X会員・オリジナル)
        /// </summary>
        public bool OriginIsHighwayClient
        {
            // The getter is private, so outside code can seed the origin but not read it.
            private get { return _OriginIsHighwayClient; }
            set
            {
                if (_OriginIsHighwayClient == value)
                {
                    return;
                }
                // Origin first, then live: IsHighwayClient sees the two as equal and skips the
                // database write.
                this.IsHighwayClient = _OriginIsHighwayClient = value;
            }
        }

        /// <summary>
        /// 高速情報(X会員)
        /// </summary>
        public bool IsHighwayClient
        {
            get { return _IsHighwayClient; }
            set
            {
                if (_IsHighwayClient == value)
                {
                    return;
                }
                _IsHighwayClient = value;
                RaisePropertyChanged();
                // Unlike the car numbers, there is no status condition: any change from the origin
                // rewrites custom_option, which carries both flags, so the current IsHighwayNight
                // is written as well.
                if (_IsHighwayClient != _OriginIsHighwayClient)
                {
                    this.UpdateCustomOption();
                    _OriginIsHighwayClient = _IsHighwayClient;
                }
            }
        }

        /// <summary>
        /// 高速情報(深夜・オリジナル)
        /// </summary>
        public bool OriginIsHighwayNight
        {
            private get { return _OriginIsHighwayNight; }
            set
            {
                if (_OriginIsHighwayNight == value)
                {
                    return;
                }
                // Load path for the night flag: origin first, so IsHighwayNight issues no write.
                this.IsHighwayNight = _OriginIsHighwayNight = value;
            }
        }

        /// <summary>
        /// 高速情報(深夜)
        /// </summary>
        public bool IsHighwayNight
        {
            get { return _IsHighwayNight; }
            set
            {
                if (_IsHighwayNight == value)
                {
                    return;
                }
                _IsHighwayNight = value;
                RaisePropertyChanged();
                // Same write rule as IsHighwayClient; both flags are stored together.
                if (_IsHighwayNight != _OriginIsHighwayNight)
                {
                    this.UpdateCustomOption();
                    _OriginIsHighwayNight = _IsHighwayNight;
                }
            }
        }

        /// <summary>
        /// 集荷開始予定日時(オリジナル)
        /// </summary>
        public DateTime? OriginReceiptSchedule
        {
            get { return _OriginReceiptSchedule; }
            set
            {
                if (_OriginReceiptSchedule == value)
                {
                    return;
                }
                // Origin first, so the live setter finds no difference and does not call
                // UpdateReceiptSchedule.
                this.ReceiptSchedule = _OriginReceiptSchedule = value;
            }
        }

        /// <summary>
        /// 集荷先住所
        /// </summary>
        public string ReceiptAddress
        {
            get { return _ReceiptAddress; }
            set
            {
                if (Equals(_ReceiptAddress, value))
                {
                    return;
                }
                _ReceiptAddress = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 集荷完了時刻
        /// </summary>
        public DateTime? ReceiptFinish
        {
            get { return _ReceiptFinish; }
            set
            {
                if (_ReceiptFinish == value)
                {
                    return;
                }
                _ReceiptFinish = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 集荷先得意先
        /// </summary>
        public int ReceiptId
        {
            get { return _ReceiptId; }
            set
            {
                if (_ReceiptId == value)
                {
                    return;
                }
                _ReceiptId = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 集荷先名称
        /// </summary>
        public string ReceiptName
        {
            get { return _ReceiptName; }
            set
            {
                if (Equals(_ReceiptName, value))
                {
                    return;
                }
                _ReceiptName = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 集荷先現場
        /// </summary>
        public string ReceiptReserve
        {
            get { return _ReceiptReserve; }
            set
            {
                if (Equals(_ReceiptReserve, value))
                {
                    return;
                }
                _ReceiptReserve = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 集荷開始予定日時
        /// </summary>
        public DateTime? ReceiptSchedule
        {
            get { return _ReceiptSchedule; }
            set
            {
                if (_ReceiptSchedule == value)
                {
                    return;
                }
                _ReceiptSchedule = value;
                RaisePropertyChanged();

                // A schedule equal to the loaded or last saved one is not written; a null schedule
                // reaches UpdateReceiptSchedule but is ignored there.
                if (_ReceiptSchedule != OriginReceiptSchedule)
                {
                    // A database exception from UpdateReceiptSchedule propagates out of this
                    // setter before the origin copy is updated.
                    UpdateReceiptSchedule(_ReceiptSchedule);
                    _OriginReceiptSchedule = _ReceiptSchedule;
                }
            }
        }

        /// <summary>
        /// 納品開始予定日時
        /// </summary>
        public DateTime? DeliverSchedule
        {
            get { return _DeliverSchedule; }
            set
            {
                if (_DeliverSchedule == value)
                {
                    return;
                }
                _DeliverSchedule = value;
                RaisePropertyChanged();

                // Same rule as ReceiptSchedule, for the delivery side: an unchanged schedule is
                // not written, and a null one is skipped inside UpdateDeliverSchedule.
                if (_DeliverSchedule != OriginDeliverSchedule)
                {
                    this.UpdateDeliverSchedule(_DeliverSchedule);
                    _OriginDeliverSchedule = _DeliverSchedule;
                }
            }
        }

        /// <summary>
        /// 納品開始予定日時(オリジナル)
        /// </summary>
        public DateTime? OriginDeliverSchedule
        {
            get { return _OriginDeliverSchedule; }
            set
            {
                if (_OriginDeliverSchedule == value)
                {
                    return;
                }
                // Loading path: the origin is set before DeliverSchedule, so the comparison there
                // finds no change.
                this.DeliverSchedule = _OriginDeliverSchedule = value;
            }
        }

        /// <summary>
        /// 納品先住所
        /// </summary>
        public string DeliverAddress
        {
            get { return _DeliverAddress; }
            set
            {
                if (Equals(_DeliverAddress, value))
                {
                    return;
                }
                _DeliverAddress = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 納品完了時刻
        /// </summary>
        public DateTime? DeliverFinish
        {
            get { return _DeliverFinish; }
            set
            {
                if (_DeliverFinish == value)
                {
                    return;
                }
                _DeliverFinish = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 納品先得意先
        /// </summary>
        public int DeliverId
        {
            get { return _DeliverId; }
            set
            {
                if (_DeliverId == value)
                {
                    return;
                }
                _DeliverId = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 納品先稼動情報
        /// </summary>
        public string DeliverInfo
        {
            get { return _DeliverInfo; }
            set
            {
                if (Equals(_DeliverInfo, value))
                {
                    return;
                }
                _DeliverInfo = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 納品先名称
        /// </summary>
        public string DeliverName
        {
            get { return _DeliverName; }
            set
            {
                if (Equals(_DeliverName, value))
                {
                    return;
                }
                _DeliverName = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 納品先現場
        /// </summary>
        public string DeliverReserve
        {
            get { return _DeliverReserve; }
            set
            {
                if (Equals(_DeliverReserve, value))
                {
                    return;
                }
                _DeliverReserve = value;
                RaisePropertyChanged();
            }
        }

        #endregion プロパティ

        #region パブリックメソッド

        /// <summary>
        /// 配車を実施する
        /// </summary>
        /// <param name="info"></param>
        /// <returns></returns>
        public override bool Alocate(OperatorInfo info)
        {
            var result = false;
            if (string.IsNullOrEmpty(this.DriverInput))
            {
                //配車対象でなければ何もしない(念のために行う処理)
                return result;
            }
            // The manager receives DriverInput, while SendMail builds its manager with DriverCode
            // instead.
            var manager = new dss.Business.DeliverManager(info, this.OrderId, this.Status, this.DriverInput, this.ReceiptAddress, this.DeliverAddress, this.UpdateDate);
            if (Status == SlipStatus.ARRIVE || Status == SlipStatus.RECEIPT)
            {
                //未配車、配車済みだったら支払額を更新する(書式としては依頼のままだが見た目が良くないのと、計算できないので)
                if (Agreed != 0)
                {
                    // A zero Agreed leaves the manager's payment as it is, and at any other status
                    // Agreed is not applied at all.
                    manager.Payment = Agreed;
                }
            }
            // DeliverSpot is asked to move the order to DELIVERY, and its boolean result becomes
            // this method's result.
            result = manager.DeliverSpot(SlipStatus.DELIVERY, true);
            if (result)
            {
                // On success, both car numbers are upserted together, whatever the origin copies
                // hold.
                this.UpdateCarNumberAll();
            }
            return result;
        }

        /// <summary>
        /// メールを送信する
        /// </summary>
        /// <param name="info"></param>
        public bool SendMail(OperatorInfo info)
        {
            // A new manager is built for each call; the result is whatever its SendMail returns.
            return new dss.Business.DeliverManager(info, this.OrderId, this.Status, this.DriverCode, this.ReceiptAddress, this.DeliverAddress, this.UpdateDate).SendMail();
        }

        /// <summary>
        /// ヘッダの納品かどうかをセットする
        /// </summary>
        public void SetIsOver()
        {
            // Completed or cancelled orders always end up with IsOver false.
            if (Status == SlipStatus.COMPLETE || Status == SlipStatus.CANCELD)
            {
                IsOver = false;
                return;
            }
            // Without a pickup schedule, IsOver keeps whatever value it had.
            if (!ReceiptSchedule.HasValue) return;
            // A Course of 999 or more, or the cancel flag, marks the order; for example, Course
            // 1000 with a schedule and an open status gives true, and in any other case IsOver is
            // left unchanged rather than cleared.
            if (Course >= 999 || IsCanceld)
            {
                IsOver = true;
                return;
            }
        }

        public void SetPatternColor(string color)
        {
            // Each guard returns without touching PatternColor: the feature switch is off, the
            // colour string is empty, the order is not a spot order, or the status is at or past
            // COMPLETE.
            if (!SystemInfo.UsePatternBackColor) return;
            if (string.IsNullOrEmpty(color)) return;
            if (OrderType != dss.Business.SlipTypes.Spot) return;
            if (Status >= SlipStatus.COMPLETE) return;
            // The colour string is converted on the calling thread, and only the brush is created
            // on the UI dispatcher.
            var brushColor = ColorConverter.ConvertFromString(color);
            // The brush is built on the UI thread so it belongs to the UI dispatcher (through the
            // Delegate overload of Invoke, which Mono's dispatcher also has); when no dispatcher
            // is set, nothing happens.
            Livet.DispatcherHelper.UIDispatcher?.Invoke((Delegate)new Action(() =>
            {
                // ConvertFromString returns the colour boxed as object, and it is unboxed to Color
                // here.
                this.PatternColor = new SolidColorBrush((Color)brushColor);
            }));
        }

        #endregion パブリックメソッド

        #region プライベートメソッド

        /// <summary>
        /// 車番1を更新する
        /// </summary>
        private void UpdateCarNumber()
        {
            // Nothing is written while OrderId is 0, so the value changes only in memory; the
            // calling setter still updates its origin copy.
            if (this.OrderId == 0) return;
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("insert into d_denpyou_number ");
            sql.AppendLine("	(denpyou_id, number, driver_id) ");
            sql.AppendLine("values ");
            sql.AppendLine("	(@denpyou_id, @number, @driver_id) ");
            // Upsert on d_denpyou_number: a new row is inserted, or, when a key already matches,
            // number and driver_id are overwritten and number2 keeps its stored value.
            sql.AppendLine("on duplicate key update ");
            sql.AppendLine("   denpyou_id = @denpyou_id, number = @number, driver_id = @driver_id;");

            try
            {
                // CarNumber never returns null, so Trim here always has a string to work on.
                var carNumber = CarNumber.Trim();
                using (var cmd = new MySqlClient.MySqlCommand(sql.ToString()))
                {
                    cmd.Parameters.AddWithValue("@denpyou_id", OrderId);
                    cmd.Parameters.AddWithValue("@number", carNumber);
                    // The row's driver_id is overwritten with the current DriverId on every
                    // car-number write.
                    cmd.Parameters.AddWithValue("@driver_id", DriverId);
                    using (var da = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                    {
                        da.ExecuteNonQuery(cmd);
                    }
                }
            }
            catch (MySqlClient.MySqlException)
            {
                // Only MySqlException is caught: the user sees a message and the method returns
                // normally, while other exceptions propagate to the setter.
                System.Windows.MessageBox.Show("車両番号の登録時に問題発生したため、車番は登録されませんでした。",
                    "配車", System.Windows.MessageBoxButton.OK,
                    System.Windows.MessageBoxImage.Exclamation,
                    System.Windows.MessageBoxResult.OK,
                    System.Windows.MessageBoxOptions.DefaultDesktopOnly);
            }
        }

        /// <summary>
        /// 車番2を更新する
        /// </summary>
        private void UpdateCarNumber2()
        {
            if (this.OrderId == 0) return;
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("insert into d_denpyou_number ");
            sql.AppendLine("	(denpyou_id, number2, driver_id) ");
            sql.AppendLine("values ");
            sql.AppendLine("	(@denpyou_id, @number2, @driver_id) ");
            sql.AppendLine("on duplicate key update ");
            // Mirror of UpdateCarNumber for number2; on a key match, the stored number is left as
            // it is.
            sql.AppendLine("   denpyou_id = @denpyou_id, number2 = @number2, driver_id = @driver_id;");

            try
            {
                var carNumber = CarNumber2.Trim();
                using (var cmd = new MySqlClient.MySqlCommand(sql.ToString()))
                {
                    cmd.Parameters.AddWithValue("@denpyou_id", OrderId);
                    cmd.Parameters.AddWithValue("@number2", carNumber);
                    cmd.Parameters.AddWithValue("@driver_id", DriverId);
                    using (var da = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                    {
                        da.ExecuteNonQuery(cmd);
                    }
                }
            }
            catch (MySqlClient.MySqlException)
            {
                System.Windows.MessageBox.Show("荷台番号の登録時に問題発生したため、車番は登録されませんでした。",
                    "配車", System.Windows.MessageBoxButton.OK,
                    System.Windows.MessageBoxImage.Exclamation,
                    System.Windows.MessageBoxResult.OK,
                    System.Windows.MessageBoxOptions.DefaultDesktopOnly);
            }
        }

        /// <summary>
        /// 車番を更新する
        /// </summary>
        private void UpdateCarNumberAll()
        {
            // Called only from Alocate after a successful dispatch, so both numbers are written in
            // one statement.
            if (this.OrderId == 0) return;
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("insert into d_denpyou_number ");
            sql.AppendLine("	(denpyou_id, number, number2, driver_id) ");
            sql.AppendLine("values ");
            sql.AppendLine("	(@denpyou_id, @number, @number2, @driver_id) ");
            sql.AppendLine("on duplicate key update ");
            // Both number columns are overwritten on a key match, so a null CarNumber2 becomes ""
            // through the getter and Trim and is stored as an empty string.
            sql.AppendLine("   denpyou_id = @denpyou_id, number = @number, number2 = @number2, driver_id = @driver_id;");

            try
            {
                var carNumber = CarNumber.Trim();
                var carNumber2 = CarNumber2.Trim();
                using (var cmd = new MySqlClient.MySqlCommand(sql.ToString()))
                {
                    cmd.Parameters.AddWithValue("@denpyou_id", OrderId);
                    cmd.Parameters.AddWithValue("@number", carNumber);
                    cmd.Parameters.AddWithValue("@number2", carNumber2);
                    cmd.Parameters.AddWithValue("@driver_id", DriverId);
                    using (var da = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                    {
                        da.ExecuteNonQuery(cmd);
                    }
                }
            }
            catch (MySqlClient.MySqlException)
            {
                System.Windows.MessageBox.Show("車両番号の登録時に問題発生したため、車番は登録されませんでした。",
                    "配車", System.Windows.MessageBoxButton.OK,
                    System.Windows.MessageBoxImage.Exclamation,
                    System.Windows.MessageBoxResult.OK,
                    System.Windows.MessageBoxOptions.DefaultDesktopOnly);
            }
        }

        /// <summary>
        /// 追加情報を更新する
        /// </summary>
        private void UpdateCustomOption()
        {
            // Without an order id there is no row to update.
            if (this.OrderId == 0) return;
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("update d_denpyou dd ");
            sql.AppendLine("	set custom_option = @custom_option ");
            sql.AppendLine("where dd.id = @denpyou_id; ");

            using (var cmd = new MySqlClient.MySqlCommand(sql.ToString()))
            {
                // The object is built from both live fields, so whichever flag triggered the
                // write, both are stored together.
                var options = new CustomOption()
                {
                    IsHighwayClient = _IsHighwayClient,
                    IsHighwayNight = _IsHighwayNight,
                };
                // The whole custom_option column is replaced by the serialized pair of flags.
                var json = CustomOption.Serialize(options);
                cmd.Parameters.AddWithValue("@custom_option", json);
                cmd.Parameters.AddWithValue("@denpyou_id", OrderId);
                using (var facade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    // No catch here: a database error propagates to the highway-flag setter before
                    // its origin copy is updated.
                    facade.ExecuteNonQuery(cmd);
                }
            }
        }

        /// <summary>
        /// 納品希望入力する
        /// </summary>
        /// <param name="schedule"></param>
        private void UpdateDeliverSchedule(DateTime? schedule)
        {
            // A null schedule is not written, so clearing the value in memory leaves the stored
            // date as it was.
            if (!schedule.HasValue) return;
            if (this.OrderId == 0) return;
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("update d_denpyou_kokyaku ddk ");
            sql.AppendLine("	set ddk.yotei_date = @yotei_date ");
            // Only the d_denpyou_kokyaku row with order_no 19 for this order is updated; if no
            // such row exists, no row changes.
            sql.AppendLine("where ddk.denpyou_id = @denpyou_id and ddk.order_no = 19; ");

            using (var cmd = new MySqlClient.MySqlCommand(sql.ToString()))
            {
                cmd.Parameters.AddWithValue("@yotei_date", schedule);
                cmd.Parameters.AddWithValue("@denpyou_id", OrderId);
                using (var facade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    facade.ExecuteNonQuery(cmd);
                }
            }
        }

        /// <summary>
        /// 集荷希望入力する
        /// </summary>
        /// <param name="schedule"></param>
        private void UpdateReceiptSchedule(DateTime? schedule)
        {
            if (!schedule.HasValue) return;
            if (this.OrderId == 0) return;
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("update d_denpyou_kokyaku ddk ");
            sql.AppendLine("	set ddk.yotei_date = @yotei_date ");
            // Same update as UpdateDeliverSchedule, but against the row with order_no 1.
            sql.AppendLine("where ddk.denpyou_id = @denpyou_id and ddk.order_no = 1; ");

            using (var cmd = new MySqlClient.MySqlCommand(sql.ToString()))
            {
                cmd.Parameters.AddWithValue("@yotei_date", schedule);
                cmd.Parameters.AddWithValue("@denpyou_id", OrderId);
                using (var facade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    facade.ExecuteNonQuery(cmd);
                }
            }
        }

        #endregion プライベートメソッド
    }
}
