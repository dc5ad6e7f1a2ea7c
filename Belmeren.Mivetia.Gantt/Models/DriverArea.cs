/*
 * Links a driver to a delivery area and answers whether that driver may deliver to an address.
 * Collate counts the driver's area addresses that are prefixes of the given address, skipping
 * areas where an exclusion prefix also matches. The one-argument overload opens and disposes a
 * connection around the two-argument one. Regist inserts the AreaName and DriverId pair and
 * commits. IsChecked raises change notification for selection in lists.
 */
using MySql.Data.MySqlClient;
using System.Text;

namespace Belmeren.Mivetia.Gantt.Models
{
    /// <summary>
    /// ドライバーエリアを操作する為のクラスを提供します。
    /// </summary>
    public sealed class DriverArea : Livet.NotificationObject
    {
        #region private

        private bool _IsChecked;

        #endregion

        #region public

        /// <summary>
        /// This is the area name paired with DriverId; Regist inserts exactly this pair.
        /// </summary>
        public string AreaName { get; set; }

        /// <summary>
        /// ドライバーIDを取得/設定します。
        /// </summary>
        /// <remarks>ドライバーIDを取得/設定します。</remarks>
        public int DriverId { get; set; }

        /// <summary>
        /// ドライバー名を取得/設定します。
        /// </summary>
        /// <remarks>ドライバー名を取得/設定します。</remarks>
        public string DriverName { get; set; }

        /// <summary>
        /// 所属グループを取得/設定します。
        /// </summary>
        /// <remarks>所属グループを取得/設定します。</remarks>
        public string GroupName { get; set; }

        /// <summary>
        /// 選択中かを取得/設定/通知します。
        /// </summary>
        /// <remarks>選択中かを取得/設定/通知します。</remarks>
        public bool IsChecked
        {
            get { return _IsChecked; }
            set
            {
                if (_IsChecked == value)
                {
                    return;
                }
                _IsChecked = value;
                // IsChecked is the only property that notifies; the others are plain
                // auto-properties.
                RaisePropertyChanged("IsChecked");
            }
        }

        /// <summary>
        /// 指定した住所が指定したドライバーが配送可能かを判定します。
        /// </summary>
        /// <param name="address">判定する住所</param>
        /// <returns>結果</returns>
        public bool Collate(string address)
        {
            bool result = false;
            using (MySqlFacade db = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
            {
                // Callers that already hold a MySqlFacade can use the other overload and skip
                // opening a new connection for each address.
                result = Collate(address, db);
            }

            return result;
            
        }

        /// <summary>
        /// 指定した住所が指定したドライバーが配送可能かを判定します。
        /// </summary>
        /// <param name="address">判定する住所</param>
        /// <param name="db">使用するデータベース操作インスタンス</param>
        /// <returns>結果</returns>
        public bool Collate(string address, MySqlFacade db)
        {
            bool result = false;
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("select distinct ");
            sb.AppendLine("	count(dad.driver_id) ");
            sb.AppendLine("from m_delivery_area_driver dad ");
            sb.AppendLine("	inner join m_delivery_area_address daa ");
            sb.AppendLine("		on dad.area_name = daa.area_name ");
            sb.AppendLine("			and dad.driver_id = @driver_id ");
            // The address matches when it begins with a registered area address. For example,
            // "X-1-2" matches area address "X-1" through the pattern "X-1%".
            sb.AppendLine("			and @address like concat(daa.address, '%') ");
            sb.AppendLine("where ");
            // A match is dropped when any exclusion of the same area is also a prefix of the
            // address. An exclusion "X-1-2" rejects "X-1-2-3", while "X-1-5" is still accepted.
            sb.AppendLine("	not exists  (select * from m_delivery_area_exclusion dae ");
            sb.AppendLine("		where daa.area_name = dae.area_name ");
            sb.AppendLine("			and @address like concat(dae.address, '%')); ");

            using (MySqlCommand cmd = new MySqlCommand(sb.ToString()))
            {
                cmd.Parameters.AddWithValue("@address", address);
                cmd.Parameters.AddWithValue("@driver_id", DriverId);

                // True when one or more rows are counted, including when areas overlap; a count
                // of 0 gives false.
                result = (System.Convert.ToInt32(db.ExecuteScalar(cmd)) >= 1);
            }

            return result;

        }

        /// <summary>
        /// ドライバーエリアを登録します。
        /// </summary>
        /// <returns>登録できたか</returns>
        public bool Regist()
        {
            // result becomes true only when ExecuteScalar and Commit both return without throwing.
            // An exception leaves the method instead of returning false.
            bool result = false;
            using (MySqlFacade db = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString))
            {
                StringBuilder sb = new StringBuilder();
                // The insert lists no column names, so its two values follow the table's column
                // order.
                sb.AppendLine("insert into m_delivery_area_driver values (@area_name, @driver_id)");
                using (MySqlCommand cmd = new MySqlCommand(sb.ToString()))
                {
                    cmd.Parameters.AddWithValue("area_name", AreaName);
                    cmd.Parameters.AddWithValue("driver_id", DriverId);
                    db.ExecuteScalar(cmd);
                    db.Commit();
                    result = true;
                }
            }
            return result;
        }
        #endregion
    }
}
