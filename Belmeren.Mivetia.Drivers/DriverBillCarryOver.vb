' Sums, for one rider, what is owed on slips dated up to a given day, returns that total and fills
' the caller's array with the codes of the slips it covered. One MySQL query yields one row per
' slip with its amount, and both results are then taken from that single table in memory.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

Public MustInherit Class DriverBillCarryOver

  ''' <summary>
  ''' 指定日付以前の未確定伝票の合計金額
  ''' </summary>
  Public Shared Function GetPrice(driverId As Integer,
                                  endDate As DateTime,
                                  ByRef codes As String()) As Decimal
    Dim sql As New StringBuilder
    ' The builder is handed over before any query text is added, so anything written here comes
    ' first.
    DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

    sql.AppendLine("-- 未確定伝票の下払額合計を抽出 ")
    sql.AppendLine("select ")
    sql.AppendLine("   dd.denpyou_code as denpyou_code, ")
    ' A null amount counts as zero, so agreed 10000, extra1 500 and the other charges null give a
    ' price of 10500 instead of null.
    sql.AppendLine("   coalesce( ddr.agreed_value,  0 ) + ")
    sql.AppendLine("   coalesce( ddr.extra_charge1, 0 ) + ")
    sql.AppendLine("   coalesce( ddr.extra_charge2, 0 ) + ")
    sql.AppendLine("   coalesce( ddr.extra_charge3, 0 ) + ")
    sql.AppendLine("   coalesce( ddr.extra_charge4, 0 ) as price ")
    sql.AppendLine("from ")
    sql.AppendLine("    d_denpyou_rider ddr ")
    sql.AppendLine("    inner join d_denpyou dd ")
    sql.AppendLine("        on  dd.id = ddr.denpyou_id ")
    sql.AppendLine("        and ddr.rider_id = @rider_id ")
    sql.AppendLine("        and dd.denpyou_status != 60 ")
    ' Only the date part of account_date is compared, so slips dated on the end day itself are
    ' included.
    sql.AppendLine("        and date(dd.account_date) <= @end_date  ")
    sql.AppendLine("        and dd.parent_id >= 0 ")
    sql.AppendLine("        and dd.sakujo_flg = 0 ")

    Dim table As DataTable
    Using cmdSelect As New MySqlCommand(sql.ToString())
      cmdSelect.Parameters.AddWithValue("@rider_id", driverId)
      cmdSelect.Parameters.AddWithValue("@end_date", endDate)
      Using sqlFacade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
        table = sqlFacade.GetDataTable(cmdSelect)
      End Using
    End Using

    ' With no matching slips the sum is 0 and codes becomes an empty array.
    Dim price As Decimal = Aggregate row As DataRow In table.AsEnumerable
                           Into Sum(row.ToDecimal("price"))

    codes = (From row As DataRow In table.AsEnumerable
             Select code = row.Item("denpyou_code").ToString).ToArray

    Return price
  End Function
End Class
