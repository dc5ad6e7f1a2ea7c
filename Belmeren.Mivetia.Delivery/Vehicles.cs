/*
 * Builds the vehicle list for a set of spot orders. One query returns every vehicle with
 * sakujo_flg = 0, together with its summed distance and sales. It flags as operating each vehicle
 * whose code matches a first or second car number on one of the given orders within the status
 * range the query selects. Each row becomes a change-notifying Vehicle whose Status text follows
 * that flag, with non-matching vehicles listed first and then ordered by code.
 */
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Text;
using Livet;
using Belmeren.Database;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// 車両
    /// </summary>
    public sealed class Vehicle : NotificationObject
    {
        /// <summary>
        /// Backing fields for one row of the vehicle list; each setter skips equal values and
        /// otherwise raises PropertyChanged through Livet's NotificationObject.
        /// </summary>
        private string _Code;
        private int _Distance;
        private int _Id;
        private bool _IsOperating;
        private string _Name;
        private string _Place;
        /// <summary>
        /// Declared decimal, but Create fills it through ToInt32.
        /// </summary>
        private decimal _Sales;
        private string _Status;
        private int _VehicleType;
        private string _VehicleTypeName;

        /// <summary>
        /// 車番
        /// </summary>
        public string Code
        {
            get { return _Code; }
            set
            {
                if (Equals(_Code, value))
                {
                    return;
                }
                _Code = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 走行距離
        /// </summary>
        public int Distance
        {
            get { return _Distance; }
            set
            {
                if (_Distance == value)
                {
                    return;
                }
                _Distance = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 車両コード
        /// </summary>
        public int Id
        {
            get { return _Id; }
            set
            {
                if (_Id == value)
                {
                    return;
                }
                _Id = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 稼動中表示
        /// </summary>
        public bool IsOperating
        {
            get { return _IsOperating; }
            set
            {
                if (_IsOperating == value)
                {
                    return;
                }
                _IsOperating = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 車名
        /// </summary>
        public string Name
        {
            get { return _Name; }
            set
            {
                if (Equals(_Name, value))
                {
                    return;
                }
                _Name = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 置き場
        /// </summary>
        public string Place
        {
            get { return _Place; }
            set
            {
                if (Equals(_Place, value))
                {
                    return;
                }
                _Place = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// すべての車両売上の合計
        /// </summary>
        public decimal Sales
        {
            get { return _Sales; }
            set
            {
                if (_Sales == value)
                {
                    return;
                }
                _Sales = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 稼働状況
        /// </summary>
        public string Status
        {
            get { return _Status; }
            set
            {
                if (_Status == value)
                {
                    return;
                }
                _Status = value;
                RaisePropertyChanged();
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
                {
                    return;
                }
                _VehicleType = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 車種名
        /// </summary>
        public string VehicleTypeName
        {
            get { return _VehicleTypeName; }
            set
            {
                if (_VehicleTypeName == value)
                {
                    return;
                }
                _VehicleTypeName = value;
                RaisePropertyChanged();
            }
        }
    }

    /// <summary>
    /// 車両リストを作成する
    /// </summary>
    public sealed class Vehicles
    {
        #region パブリックメソッド

        /// <summary>
        /// 車両リストを作成する
        /// </summary>
        /// <param name="deliveries">配車データ</param>
        /// <returns></returns>
        public static ObservableCollection<Vehicle> Create(IEnumerable<SpotDelivery> deliveries)
        {
            // A null or empty input returns an empty collection without querying the database.
            var result = new ObservableCollection<Vehicle>();
            if (deliveries == null || !deliveries.Any())
            {
                return result;
            }

            // Order ids of deliveries that carry any car number; the getters return "" for null,
            // so the concatenation is empty only when both numbers are empty. For orders 12
            // (number set), 15 (only number2 set) and 18 (neither), this gives "12,15".
            var targetSql =
                string.Join(",", deliveries
                    .Where(d => !string.IsNullOrEmpty(d.CarNumber + d.CarNumber2))
                    .Select(d => d.OrderId).ToArray());
            // With no such order, the list becomes "0", keeping the in (...) clause valid SQL; the
            // ids are integers, so only digits and commas reach the query text.
            if (!targetSql.Any()) targetSql = "0";

            var sql = new StringBuilder();
            sql.AppendLine("select   ");
            sql.AppendLine("	mv.id as vehicle_id,  ");
            // Each joined subquery groups by number, so it matches a vehicle code at most once;
            // the sum is 0 when the code is on no selected order, 1 when it appears as number or
            // as number2, and 2 when it appears as both.
            sql.AppendLine("	coalesce(ddn1.is_operating, 0) + coalesce(ddn2.is_operating, 0) as is_operating, ");
            sql.AppendLine("	coalesce(mv.code, '') as vehicle_code,  ");
            sql.AppendLine("	coalesce(mv.name, '') as vehicle_name,  ");
            sql.AppendLine("	coalesce(mv.vehicle_type_id, 0) as vehicle_type, ");
            sql.AppendLine("	coalesce(mvt.name, '') as vehicle_type_name, ");
            sql.AppendLine("	coalesce(dv.place, '') as place,  ");
            // Distance and sales are summed over the vehicle's d_denpyou_vehicle rows; a vehicle
            // with none gets 0 through coalesce.
            sql.AppendLine("	sum(coalesce(ddv.distance, 0)) as distance,  ");
            sql.AppendLine("	sum(coalesce(ddv.sales, 0)) as sales  ");
            sql.AppendLine("from m_vehicle mv  ");
            sql.AppendLine("	left join d_denpyou_vehicle ddv  ");
            sql.AppendLine("		on mv.id = ddv.vehicle_id ");
            sql.AppendLine("	left join d_vehicle dv  ");
            sql.AppendLine("		on mv.id = dv.vehicle_id  ");
            sql.AppendLine("	left join m_vehicle_type mvt");
            sql.AppendLine("		on mv.vehicle_type_id = mvt.Id ");
            sql.AppendLine("	left join (select ddn.number, 1 as is_operating from d_denpyou dd ");
            sql.AppendLine("		inner join d_denpyou_number ddn ");
            // The id list is spliced into the query text, and BETWEEN keeps orders whose
            // denpyou_status lies from 20 to 49 inclusive.
            sql.AppendLine("			on dd.id = ddn.denpyou_id and dd.id in (" + targetSql + ") and dd.denpyou_status between 20 and 49 ");
            sql.AppendLine("			group by ddn.number order by null) as ddn1 ");
            sql.AppendLine("		on ddn1.number = mv.code ");
            sql.AppendLine("	left join (select ddn.number2 as number, 1 as is_operating from d_denpyou dd ");
            sql.AppendLine("		inner join d_denpyou_number ddn ");
            sql.AppendLine("			on dd.id = ddn.denpyou_id and dd.id in (" + targetSql + ") and dd.denpyou_status between 20 and 49 ");
            sql.AppendLine("			group by ddn.number2 order by null) as ddn2 ");
            sql.AppendLine("		on ddn2.number = mv.code ");
            // Vehicles whose sakujo_flg is not 0 are left out; every other vehicle appears,
            // whether or not it matches an order.
            sql.AppendLine("where mv.sakujo_flg = 0 ");
            sql.AppendLine("group by mv.id ");
            // Ascending is_operating puts vehicles with no matching order first, then those
            // matching once, then twice, with ties ordered by code.
            sql.AppendLine("order by is_operating, vehicle_code; ");

            DataTable dt;
            using (var cmd = new MySql.Data.MySqlClient.MySqlCommand(sql.ToString()))
            using (var da = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // Command and facade are both disposed once the table is read, and the rows are
                // copied out below.
                dt = da.GetDataTable(cmd);
            }
            foreach (DataRow row in dt.Rows)
            {
                // Each row becomes one Vehicle; the text columns are coalesced to '' in SQL, so
                // the ToString calls read plain text.
                var vehicle = new Vehicle
                {
                    Code = row["vehicle_code"].ToString(),
                    Distance = row.ToInt32("distance"),
                    Id = row.ToInt32("vehicle_id"),
                    IsOperating = row.ToBool("is_operating"),
                    Name = row["vehicle_name"].ToString(),
                    Place = row["place"].ToString(),
                    Sales = row.ToInt32("sales"),
                    VehicleType = row.ToInt32("vehicle_type"),
                    VehicleTypeName = row["vehicle_type_name"].ToString()
                };
                // The Status label is chosen from IsOperating alone.
                vehicle.Status = vehicle.IsOperating ? "稼働中" : "待機中";
                result.Add(vehicle);
            }
            // Reset clears the table's rows and columns once every row has been copied into a
            // Vehicle.
            dt.Reset();
            return result;
        }

        #endregion パブリックメソッド
    }
}
