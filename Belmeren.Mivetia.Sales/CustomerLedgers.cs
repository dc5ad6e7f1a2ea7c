using System;
using System.Linq;
using System.Text;
using System.Collections.ObjectModel;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.Tools.Utilities;


namespace Belmeren.Mivetia.Sales
{
    public sealed class CustomerLedgers
    {
        public static ObservableCollection<CustomerLedger> Create(string customerCode, DateTime beginDate, DateTime endDate)
        {
            var result = new ObservableCollection<CustomerLedger>();

            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod());


            sql.AppendLine("select");
            sql.AppendLine("    dd.id as denpyou_id, ");
            sql.AppendLine("    date(dd.account_date) as account_date, ");
            sql.AppendLine("    dd.denpyou_code as denpyou_code, ");
            sql.AppendLine("    max(payment.value) as shiharai, ");
            sql.AppendLine("    max(ddk0.kokyaku_mei)  as receipt, ");
            sql.AppendLine("    max(ddk19.kokyaku_mei) as deliver, ");
            sql.AppendLine("    coalesce(max(ddr1.unit_size), 0 ) as unit_size, ");
            //--新送り状対応(伝票詳細には1が入っており宅急便に見えてしまうため、定期便なら定期便を表示するようにした)
            sql.AppendLine("    replace(group_concat(case when bt.teikibin_shubetu_id in (110, 111) then replace(names.value, '常駐便', '定期便') else names.value end order by names.order_no asc),',',char(13)) as sales_names, ");
            sql.AppendLine("    replace(convert(group_concat(ceil(coalesce(ddr.price, 0)) order by names.order_no asc), char), ',', char(13)) as sales, ");
            sql.AppendLine("    ceil(sum(ddr.price)) as price, ");
            sql.AppendLine("    ifnull(max(ddr_nebiki.price), 0) as discount, ");
            sql.AppendLine("    ifnull(max(ddr_tax.price), 0) as tax, ");
            sql.AppendLine("    ifnull(max(ddr_tatekae.price), 0) as advance, ");
            sql.AppendLine("    ifnull(max(ddr_nebiki2.price), 0) as best_discount, ");
            sql.AppendLine("    ifnull(max(ddr_total.price), 0) as total, ");
            sql.AppendLine("    coalesce(max(mr.rider_mei), '') as driver, ");
            sql.AppendLine("    if(count(*) < 2, 1, count(*)) as rowsize ");
            sql.AppendLine("from d_denpyou dd");
            sql.AppendLine("-- 2013/07/22 ");
            sql.AppendLine("    -- いままで inner join だったが「立替だけの伝票」が表示されなかったので left join に変更した。");
            sql.AppendLine("    left join d_denpyou_ryoukin ddr "); 
            sql.AppendLine("        on dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id <=18");
            sql.AppendLine("    left join item names ");
            sql.AppendLine("        on ddr.ryoukin_kubun_id = names.sub_id and names.id=14");
            sql.AppendLine("    left join item payment ");
            sql.AppendLine("        on dd.shiharai_houhou_id = payment.sub_id ");
            sql.AppendLine("        and payment.id = 17");
            sql.AppendLine("    left  join d_denpyou_ryoukin ddr1 ");
            sql.AppendLine("        on dd.id = ddr1.denpyou_id and ddr1.ryoukin_kubun_id = 1");
            sql.AppendLine("    -- 顧客情報 ");
            sql.AppendLine("    inner join d_denpyou_kokyaku ddk0 ");
            sql.AppendLine("        on dd.id = ddk0.denpyou_id and ddk0.order_no = 0");
            sql.AppendLine("    inner join d_denpyou_kokyaku ddk19 ");
            sql.AppendLine("        on dd.id = ddk19.denpyou_id and ddk19.order_no = 19");
            sql.AppendLine("    -- 料金情報 ");
            sql.AppendLine("    left join d_denpyou_ryoukin ddr_nebiki ");
            sql.AppendLine("        on dd.id = ddr_nebiki.denpyou_id ");
            sql.AppendLine("        and ddr_nebiki.ryoukin_kubun_id = 40");
            sql.AppendLine("    left join d_denpyou_ryoukin ddr_tax ");
            sql.AppendLine("        on dd.id = ddr_tax.denpyou_id ");
            sql.AppendLine("        and ddr_tax.ryoukin_kubun_id = 41");
            sql.AppendLine("    left join d_denpyou_ryoukin ddr_tatekae ");
            sql.AppendLine("        on dd.id = ddr_tatekae.denpyou_id ");
            sql.AppendLine("        and ddr_tatekae.ryoukin_kubun_id = 29");
            sql.AppendLine("    left join d_denpyou_ryoukin ddr_nebiki2 ");
            sql.AppendLine("        on dd.id = ddr_nebiki2.denpyou_id ");
            sql.AppendLine("        and ddr_nebiki2.ryoukin_kubun_id = 42");
            sql.AppendLine("    left join d_denpyou_ryoukin ddr_total ");
            sql.AppendLine("        on dd.id = ddr_total.denpyou_id ");
            sql.AppendLine("        and ddr_total.ryoukin_kubun_id = 49");
            sql.AppendLine("    left join d_denpyou_rider DDRider ");
            sql.AppendLine("        on dd.id = DDRider.denpyou_id ");
            sql.AppendLine("        and DDRider.rider_order_no = 1");
            sql.AppendLine("    left join m_rider mr on DDRider.rider_id = mr.id");
            sql.AppendLine("    inner join m_kokyaku mk on dd.account_id = mk.id");
            sql.AppendLine("-- 定期便 ");
            sql.AppendLine("left join b_teikibin bt on bt.id = dd.teikibin_id ");
            sql.AppendLine("where");
            sql.AppendLine("       mk.kokyaku_code = @kokyaku_code");
            if (beginDate.ToString() != "")
            {
                sql.AppendLine("       and dd.account_date >= @begin_date");
            }
            if (endDate.ToString() != "")
            {
                sql.AppendLine("       and dd.account_date <= @end_date");
            }


            sql.AppendLine("       and dd.denpyou_status = 60");
            sql.AppendLine("       and dd.denpyou_shubetsu_id < 200");
            sql.AppendLine("       and dd.sakujo_flg = 0");
            sql.AppendLine("group by dd.id");

            sql.AppendLine("union all ");
            sql.AppendLine("-- 出精値引き ");
            sql.AppendLine("select ");
            sql.AppendLine("       dd.id as denpyou_id, ");
            sql.AppendLine("       date(dd.account_date) as account_date, ");
            sql.AppendLine("       '' as denpyou_code, ");
            sql.AppendLine("       '' as shiharai, ");
            sql.AppendLine("       '' as receipt, ");
            sql.AppendLine("       '' as deliver, ");
            sql.AppendLine("       0 as unit_size, ");
            sql.AppendLine("       '請求書値引' as sales_names, ");
            sql.AppendLine("       0 as sales, ");
            sql.AppendLine("       ceil(sum(ddr.price)) as price, ");
            sql.AppendLine("       0 as discount, ");
            sql.AppendLine("       0 as tax, ");
            sql.AppendLine("       0 as advance, ");
            sql.AppendLine("       ddr.price as best_discount, ");
            sql.AppendLine("       ddr.price as total, ");
            sql.AppendLine("       '' as driver, ");
            sql.AppendLine("       if(count(*)<2,1,count(*)) as rowsize ");
            sql.AppendLine("from d_denpyou dd ");
            sql.AppendLine("   inner join d_denpyou_ryoukin ddr ");
            sql.AppendLine("       on dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id =81 ");
            sql.AppendLine("   inner join item names ");
            sql.AppendLine("       on ddr.ryoukin_kubun_id = names.sub_id and names.id=14 ");
            sql.AppendLine("   left  join d_denpyou_ryoukin ddr1 ");
            sql.AppendLine("       on dd.id = ddr1.denpyou_id and ddr1.ryoukin_kubun_id = 1 ");
            sql.AppendLine("-- 料金情報 ");
            sql.AppendLine("   left join d_denpyou_rider DDRider ");
            sql.AppendLine("       on dd.id = DDRider.denpyou_id ");
            sql.AppendLine("       and DDRider.rider_order_no = 1 ");
            sql.AppendLine("   left join m_rider mr on DDRider.rider_id = mr.id ");
            sql.AppendLine("   inner join m_kokyaku mk on dd.account_id = mk.id ");
            sql.AppendLine("where ");
            sql.AppendLine("       mk.kokyaku_code = @kokyaku_code ");
            if (beginDate.ToString() != "")
            {
                sql.AppendLine("       and dd.account_date >= @begin_date");
            }
            if (endDate.ToString() != "")
            {
                sql.AppendLine("       and dd.account_date <= @end_date");
            }
            sql.AppendLine("       and dd.denpyou_status = 60");
            sql.AppendLine("       and dd.denpyou_shubetsu_id = 200");
            sql.AppendLine("       and dd.sakujo_flg = 0");
            sql.AppendLine("group by dd.id ");

            sql.AppendLine("order by account_date, denpyou_code ");            
            
           
            System.Data.DataTable table = null;

            using (var command = new MySqlCommand(sql.ToString()))
            {
                command.Parameters.AddWithValue("@kokyaku_code", customerCode);
                command.Parameters.AddWithValue("@begin_date", beginDate);
                command.Parameters.AddWithValue("@end_date", endDate.DateEnd());

                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    table = db.GetDataTable(command);
                }
            }

            var currency = System.Globalization.CultureInfo.CurrentCulture;

            foreach (System.Data.DataRow row in table.Rows)
            {
                var model = new CustomerLedger()
                {
                    AccountDate = row.ToDateTime("account_date"),
                    Advance = row.ToDecimal("advance"),
                    BestDiscount = row.ToDecimal("best_discount"),
                    Count = row["unit_size"].ToString(),
                    Deliver = row["deliver"].ToString(),
                    Discount = row.ToDecimal("discount"),
                    Driver = row["driver"].ToString(),
                    OrderCode = row["denpyou_code"].ToString(),
                    OrderId = row.ToInt32("denpyou_id"),
                    PaymentName = row["shiharai"].ToString(),
                    Receipt = row["receipt"].ToString(),
                    RowSize = row.ToInt32("rowsize"),
                    SalesName = row["sales_names"].ToString(),
                    Tax = row.ToDecimal("tax"),
                    Total = row.ToDecimal("total"),
                };

                model.Sales = string.Join("\n", row["sales"].ToString().Split(new[] { ' ', '\r', '\n' }).Select(s => int.Parse(s).ToString("c", currency)));

                result.Add(model);
            }

            if (table != null)
            {
                table.Reset();
            }

            return result;

        }
    }
}
