/*
 * Builds the list of DeliveryInfo records for a set of order ids in a single query. Create
 * assembles the SQL text and runs it through the caller's MySqlFacade. When
 * SystemInfo.UsePackingAndWeight is on, the query also selects packing name, count and weight and
 * joins the packing table. Each row is then mapped to a DeliveryInfo. GetPackingInfo reads the
 * same flag to decide whether those extra columns exist, so the flag must not change while one
 * call is running.
 */
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace Belmeren.Mivetia.Gantt.Models
{
    /// <summary>
    /// ガントチャートに表示する配送情報を提供するクラスです。
    /// </summary>
    public sealed class DeliveryInfos
    {

        #region public

        /// <summary>
        /// 配送情報を取得します。
        /// </summary>
        /// <param name="db">操作に使用するデータベース操作インスタンス</param>
        /// <param name="ids">指定する伝票IDのコレクション</param>
        /// <returns>配送情報の一覧</returns>
        public static List<DeliveryInfo> Create(MySqlFacade db, IEnumerable<int> ids)
        {
            List<DeliveryInfo> infos = new List<DeliveryInfo>();

            // An empty id set returns the empty list before any SQL is built, which also avoids an
            // invalid "in ()" clause.
            if (!ids.Any()) { return infos; }


            StringBuilder sb = new StringBuilder();
            sb.AppendLine("select  ");
            sb.AppendLine("	dd.id as denpyou_id, ");
            sb.AppendLine("	dd.denpyou_shubetsu_id as denpyou_shubetsu_id, ");
            // The completion date takes precedence over the planned date. A row with neither gives
            // a null schedule, which becomes a null Schedule below.
            sb.AppendLine("	(case when ddk.kanryou_date is null then ddk.yotei_date else ddk.kanryou_date end) as schedule,  ");
            sb.AppendLine("	ddk.kokyaku_mei as kokyaku_mei, ");
            sb.AppendLine("	coalesce(ddk.juusho1_id, 0) as juusho1_id, ");
            // The address is the item text matched to juusho1_id, followed by juusho2 and juusho3,
            // with a single space only when both are non-empty. For example, "X", "A", "B" give
            // "XA B", and "X", "A", "" give "XA".
            sb.AppendLine("	concat(item.value, coalesce(ddk.juusho2, ''), case when coalesce(ddk.juusho2, '') != '' and coalesce(ddk.juusho3, '') != '' then ' ' else '' end, coalesce(ddk.juusho3, '')) as address,  ");
            sb.AppendLine("	ddk.order_no as order_no ");
            if (Belmeren.dss.Forms2.SystemInfo.UsePackingAndWeight)
            {
                // The leading comma is added here, so the base column list needs no trailing comma
                // when the flag is off.
                sb.Append(",");
                sb.AppendLine("    coalesce((select mp.packing_name from m_packing mp where mp.packing_id = ddkp.packing_id), '') as packing_name, ");
                sb.AppendLine("    coalesce(ddkp.packing_count, 0) as packing_count, ");
                sb.AppendLine("    coalesce(ddkp.weight, 0) as weight ");

            }
            sb.AppendLine("from  ");
            sb.AppendLine("	d_denpyou dd ");
            sb.AppendLine("		inner join d_denpyou_kokyaku ddk ");
            sb.AppendLine("			on dd.id = ddk.denpyou_id  ");
            // The ids are ints joined into a literal list, such as "in (5,8,13)".
            sb.AppendLine("			and dd.id in (" + string.Join(",", ids) + ") ");
            sb.AppendLine("			and ddk.order_no between -1 and 19 ");
            sb.AppendLine("		inner join item ");
            // This is an inner join, so a row whose juusho1_id has no matching item row is not
            // returned at all.
            sb.AppendLine("			on item.id = 24 and item.sub_id = ddk.juusho1_id ");

            if (Belmeren.dss.Forms2.SystemInfo.UsePackingAndWeight)
            {
                sb.AppendLine("	left join d_denpyou_kokyaku_packing ddkp ");
                sb.AppendLine("		on ddkp.denpyou_id = ddk.denpyou_id and ddkp.kokyaku_id = ddk.kokyaku_id and ddkp.order_no = ddk.order_no ");
            }
            // Sorting by order id and then order_no keeps each order's rows together and in
            // sequence in the returned list.
            sb.AppendLine("order by denpyou_id, order_no ");

            DataTable t = null;
            using (MySqlCommand cmd = new MySqlCommand(sb.ToString()))
            {
                t = db.GetDataTable(cmd);
            }

            foreach (DataRow row in t?.Rows)
            {

                infos.Add(new DeliveryInfo()
                {
                    CustomerAddress     = row["address"].ToString(),
                    CustomerName        = row["kokyaku_mei"].ToString(),
                    DeliverType         = Deliveries.GetDeliverType(row),
                    OrderId             = Belmeren.Database.DataRowExtension.ToInt32(row, "denpyou_id"),
                    Schedule            = (row["schedule"] != DBNull.Value) ? Belmeren.Database.DataRowExtension.ToDateTime(row, "schedule") : (DateTime?)null,
                    Packing             = GetPackingInfo(row),
                    PrefectureId        = Belmeren.Database.DataRowExtension.ToInt32(row, "juusho1_id")
                });
            }

            // Reset clears the table's rows and columns once mapping has finished.
            t?.Reset();

            return infos;
        }
        #endregion

        #region private

        /// <summary>
        /// 横持ち情報を取得します。
        /// </summary>
        /// <param name="row">横持ち情報を格納した DataRow</param>
        /// <returns>横持ち情報</returns>
        private static string GetPackingInfo(DataRow row)
        {
            // When the flag is off, the packing columns were never selected, so the method returns
            // before touching them.
            if (!Belmeren.dss.Forms2.SystemInfo.UsePackingAndWeight)
            {
                return "";
            }

            string info;
            // An empty packing_name together with a count of 0 leaves the packing part empty.
            // Otherwise it reads "name * count", for example "Box * 4".
            if (row["packing_name"].ToString() == "" && Belmeren.Database.DataRowExtension.ToInt32(row, "packing_count") == 0)
            {
                info = "";
            }
            else
            {
                info = string.Format("{0} * {1}", row["packing_name"], Belmeren.Database.DataRowExtension.ToInt32(row, "packing_count"));
            }

            var weight = Belmeren.Database.DataRowExtension.ToDecimal(row, "weight");
            // A non-zero weight adds two-decimal tonnage text, separated by four spaces when a
            // packing part exists. For example, "Box", 4, 1.5 gives "Box * 4    1.50 (トン)", and
            // weight alone gives "1.50 (トン)".
            if (weight != decimal.Zero)
            {
                if (info == "")
                {
                    info += string.Format("{0:0.00} (トン)", weight);
                }
                else
                {
                    info += string.Format("    {0:0.00} (トン)", weight);
                }
            }

            return info;

        }

        #endregion
    }
}
