/*
 * Loads the driver bills for a period. One DriverBillSelector query is read fully into a DataTable
 * and the connection is closed. Each row then becomes a DriverBill with its driver and group
 * fields from the row, its dates from the arguments and its charges filled by SetCharges. Rows
 * keep the query's order, and no rows yield an empty collection.
 */
namespace Belmeren.Mivetia.Drivers2 {
    using MySql.Data.MySqlClient;

    using System;
    using System.Collections;
    using System.Collections.ObjectModel;
    using System.Data;

    using Belmeren.Database;

    /// <summary>
    /// ドライバー請求のコレクションを提供します。
    /// </summary>
    public static class DriverBills {
        /// <summary>
        /// ドライバー請求のコレクションを作成します。
        /// </summary>
        /// <param name="beginDate"> 対象の期間（開始日）。 </param>
        /// <param name="endDate"> 対象の期間（終了日）。 </param>
        /// <param name="riderId"> 対象のライダーコード。</param>
        /// <returns>
        /// 作成したドライバー請求のコレクション。
        /// </returns>
        public static ObservableCollection<DriverBill> Create(DateTime beginDate, DateTime endDate, int? riderId) {
            ObservableCollection<DriverBill> bill = new();

            BitArray useCharges = new(5); // 料金が5種類ある
            useCharges.SetAll(true);

            DataTable dt;

            // The command and connection are both disposed before the rows are processed, so the
            // loop below works only on the in-memory table.
            using (MySqlCommand command = DriverBillSelector.GetDriverBill(beginDate, endDate, riderId))
            using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) {
                dt = db.GetDataTable(command);
            }

            foreach (DataRow dr in dt.Rows) {
                DriverBill drb = new() {
                    AccountGroup = dr["charge_group"].ToString(),
                    DriverCode = dr["rider_code"].ToString(),
                    DriverId = dr.ToInt32("rider_id"),
                    DriverName = dr["rider_mei"].ToString(),
                    GroupId = dr.ToInt32("group_id"),
                    IsTaxInclude = dr.ToBool("tax_included"),

                    BeginDate = beginDate,
                    EndDate = endDate
                };

                drb.SetCharges(dr, false);

                bill.Add(drb);
            }

            return bill;
        }
    }
}
