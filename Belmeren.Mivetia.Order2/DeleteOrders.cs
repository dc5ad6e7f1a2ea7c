/*
 * Builds the list of d_denpyou rows with sakujo_flg = 1 that were updated within the last three
 * months, as DeleteOrder items. One query joins each row to four d_denpyou_kokyaku rows chosen by
 * order_no, one d_denpyou_ryoukin row and one item row for the type name. Every result row is then
 * copied into a new DeleteOrder. Rows whose denpyou_shubetsu_id is 200 or 210 are left out.
 */
using System;
using System.Collections.ObjectModel;
using System.Text;
using MySql.Data.MySqlClient;
using Belmeren.Database;

namespace Belmeren.Mivetia.Order2
{
  public sealed class DeleteOrders
  {
    public static ObservableCollection<DeleteOrder> Create()
    {
      ObservableCollection<DeleteOrder> result = new ObservableCollection<DeleteOrder>();
      var query = new StringBuilder();
      query.AppendLine("select  ");
      query.AppendLine("	dd.id as denpyou_id, ");
      // Coalescing to empty strings means a missing account code reaches
      // DeleteOrder.ValidateAccounted as an empty string.
      query.AppendLine("	coalesce(dd.denpyou_code, '') as denpyou_code, ");
      query.AppendLine("	i04.value as denpyou_shubetsu, ");
      query.AppendLine("	coalesce(client.kokyaku_mei,  '') as client_name,  ");
      query.AppendLine("	coalesce(receipt.kokyaku_mei, '') as receipt_name, ");
      query.AppendLine("	coalesce(deliver.kokyaku_mei, '') as deliver_name, ");
      query.AppendLine("	coalesce(account.kokyaku_code,'') as account_code, ");
      query.AppendLine("	coalesce(account.kokyaku_mei, '') as account_name, ");
      query.AppendLine("	coalesce(dd.shiharai_houhou_id,0) as shiharai_houhou_id, ");
      query.AppendLine("	ddr.price as price, ");
      query.AppendLine("	dd.account_date as account_date, ");
      query.AppendLine("	dd.touroku_date as touroku_date, ");
      query.AppendLine("	dd.update_date as update_date, ");
      query.AppendLine("	mo.operator_mei as operator_name ");
      query.AppendLine("from d_denpyou dd ");
      query.AppendLine("	inner join d_denpyou_kokyaku client ");
      // The date, type and sakujo_flg filters sit in the first inner join's condition, where they
      // act as a WHERE clause. The window moves with curdate(), so a row drops out once its
      // update_date is three months old.
      query.AppendLine("		on dd.update_date > date_add(curdate(), interval -3 month)  ");
      query.AppendLine("			and dd.id = client.denpyou_id and dd.denpyou_shubetsu_id not in (200, 210) and client.order_no = -1 and dd.sakujo_flg = 1 ");
      query.AppendLine("	inner join d_denpyou_kokyaku receipt ");
      // Each inner join drops any slip that lacks that row. A slip with two matching rows for one
      // order_no appears twice in the result.
      query.AppendLine("		on dd.id = receipt.denpyou_id and receipt.order_no = 0 ");
      query.AppendLine("	inner join d_denpyou_kokyaku deliver ");
      query.AppendLine("		on dd.id = deliver.denpyou_id and deliver.order_no = 19 ");
      query.AppendLine("	inner join d_denpyou_kokyaku account ");
      query.AppendLine("		on dd.id = account.denpyou_id and account.order_no = -9999 ");
      query.AppendLine("	inner join d_denpyou_ryoukin ddr ");
      query.AppendLine("		on dd.id = ddr.denpyou_id and ddr.ryoukin_kubun_id = 49 ");
      query.AppendLine("   inner join item i04 ");
      query.AppendLine("       on i04.id = 4 and dd.denpyou_shubetsu_id = i04.sub_id ");
      // The left join keeps slips whose update_operator_id has no operator. The NULL name then
      // becomes an empty string through DBNull.ToString().
      query.AppendLine("	left join m_operator mo ");
      query.AppendLine("		on dd.update_operator_id = mo.id ");
      System.Data.DataTable dt = null;
      using(var command = new MySqlCommand(query.ToString()))
      {
        using(var facade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
        {
          dt = facade.GetDataTable(command);
        }
      }

      foreach(System.Data.DataRow dr in dt?.Rows)
      {
        // A NULL account_date becomes DateTime.MinValue, which DeleteOrder.ValidateAccounted
        // treats as no date.
        var data = new DeleteOrder()
        {
          AccountDate  = (dr["account_date"] is System.DBNull) ? default(System.DateTime) : dr.ToDateTime("account_date"),
          AccountCode  = dr["account_code"].ToString(),
          AccountName  = dr["account_name"].ToString(),
          ClientName   = dr["client_name"].ToString(),
          Code         = dr["denpyou_code"].ToString(),
          DeliverName  = dr["deliver_name"].ToString(),
          Id           = dr.ToInt32("denpyou_id"),
          OrderTypeName= dr["denpyou_shubetsu"].ToString(),
          PaymentWay   = (dss.Business.PaymentWay)Convert.ToByte(dr["shiharai_houhou_id"]),
          Price        = dr.ToDecimal("price"),
          ReceiptName  = dr["receipt_name"].ToString(),
          RegistDate   = dr.ToDateTime("touroku_date"),
          UpdateDate   = dr.ToDateTime("update_date"),
          UpdateName   = dr["operator_name"].ToString(),
        };
        result.Add(data);
      }
      // The table is cleared only after every value has been copied into the DeleteOrder objects.
      dt?.Reset();
      return result;
    }
  }
}
