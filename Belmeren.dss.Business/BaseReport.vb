' Provides a report base for bill printouts and builds per-account bill totals from the database.
' BaseReport produces an optional print-date and operator line from SystemInfo settings and binds
' a DataTable as the report source, optionally dropping rows of one slip type. TotalBills.Create
' takes customer rows carrying a current charge and queries MySQL for summed sales, advance and
' discount amounts of non-deleted billing records in the date range. It then matches each result
' row back to its customer row by account code to build TotalBill objects, with tax taken as the
' remainder.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
Imports Belmeren.Tools.Controls
Imports Belmeren.dss.Forms2
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities.DateTimeExtension

Public Class BaseReport
    Inherits SectionReport

    Protected _biller As Biller

    Public Property IsHiddenPayment As Boolean

    Public Property OperatorInfo As OperatorInfo

    ''' <summary>
    ''' Returns an empty string when SystemInfo has no instance or the print date is hidden. The
    ''' operator name is appended only when the date is shown, the setting allows it and
    ''' OperatorInfo is set.
    ''' </summary>
    Protected Function GetPrintDateAndOperatorName() As String
        Dim output = ""

        If Not SystemInfo.HasInstance OrElse
            Not SystemInfo.IsVisibleBillPrintDateTime Then

            Return output
        End If

        output = String.Format("印刷日時 {0:yyyy/M/dd HH:mm}", Date.Now)

        If SystemInfo.IsVisibleBillPrintOperator AndAlso
            OperatorInfo IsNot Nothing Then

            output &= String.Format("   発行者 {0}", OperatorInfo.OperatorName)
        End If

        Return output
    End Function

    Protected Sub SetTable(dt As DataTable)
        If Me.IsHiddenPayment Then
            ' Setting the filter on DefaultView changes the caller's table view as well, not just
            ' this report's copy.
            dt.DefaultView.RowFilter = "denpyou_shubetsu_id <> 210"
            ' ToTable copies only the rows that pass the filter, so the report binds to a new
            ' table.
            Me.DataSource = dt.DefaultView.ToTable
        Else
            Me.DataSource = dt
        End If
    End Sub

End Class

Public NotInheritable Class TotalBill
    Public Property AccountCode As String
    Public Property AccountName As String
    Public Property Advance As Decimal
    Public Property BestDiscount As Decimal
    Public Property Sales As Decimal
    Public Property Tax As Decimal
    Public Property Total As Decimal
End Class

Public NotInheritable Class TotalBills

    Public Shared Function Create(table As DataTable,
                                  beginDate As Date,
                                  endDate As Date) As ObjectModel.ObservableCollection(Of TotalBill)

        Dim totalBills = New ObjectModel.ObservableCollection(Of TotalBill)

        ' This query is deferred, so each later First call enumerates the source table again.
        Dim bills = table.AsEnumerable() _
            .Select(Function(row) New With {
                .Code = row("kokyaku_code").ToString,
                .Name = row("kokyaku_mei").ToString,
                .Total = row.ToDecimal("present_charge")
            })

        Dim codes = bills.Select(Function(bill) bill.Code).ToList()
        ' Builds one placeholder per code, such as "@account_code0,@account_code1" for two codes.
        ' Each placeholder is bound to its value in the parameter loop below, so the two lists
        ' must stay in the same order.
        Dim accountCodes = String.Join(",", codes.Select(Function(code, index) "@account_code" & index.ToString)) '消費税は集計しない。「消費税」が認識されない場合の対応。

        Dim sql = New Text.StringBuilder()
        sql.AppendLine("select ")
        sql.AppendLine("	ds.account_code, ")
        ' Each sum reads one ryoukin_kubun_id join, giving 19 as sales, 29 as advance and 81 as
        ' discount. Coalesce turns accounts with no matching rows into 0.
        sql.AppendLine("	coalesce(sum(ddr19.price), 0) as sales, ")
        sql.AppendLine("	coalesce(sum(ddr29.price), 0) as advance, ")
        sql.AppendLine("	coalesce(sum(ddr81.price), 0) as discount ")
        sql.AppendLine("from ")
        sql.AppendLine("	d_seikyuu ds ")
        sql.AppendLine("		inner join d_seikyuu_to_denpyou ds2d ")
        sql.AppendLine("			on ds.id = ds2d.seikyuu_id ")
        sql.AppendLine(String.Format("			and ds.account_code in ({0}) ", accountCodes))
        sql.AppendLine("			and ds.begin_date >= @begin_date and ds.end_date <= @end_date ")
        sql.AppendLine("			and ds.sakujo_flg = 0 ")
        sql.AppendLine("		left join d_denpyou_ryoukin ddr19 ")
        sql.AppendLine("			on ds2d.denpyou_id = ddr19.denpyou_id and ddr19.ryoukin_kubun_id = 19 ")
        sql.AppendLine("		left join d_denpyou_ryoukin ddr29 ")
        sql.AppendLine("			on ds2d.denpyou_id = ddr29.denpyou_id and ddr29.ryoukin_kubun_id = 29 ")
        sql.AppendLine("		left join d_denpyou_ryoukin ddr81 ")
        sql.AppendLine("			on ds2d.denpyou_id = ddr81.denpyou_id and ddr81.ryoukin_kubun_id = 81 ")
        sql.AppendLine("group by ds.account_code ")
        sql.AppendLine("order by ds.account_code; ")


        Dim totalTable As DataTable = Nothing
        Using command = New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            For index = 0 To codes.Count - 1
                command.Parameters.AddWithValue("@account_code" & index.ToString, codes(index))
            Next
            command.Parameters.AddWithValue("@begin_date", beginDate)
            command.Parameters.AddWithValue("@end_date", endDate.DateEnd)

            Using mySql = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                totalTable = mySql.GetDataTable(command)
            End Using
        End Using

        ' Only accounts that have matching d_seikyuu rows come back, so customers without bills in
        ' the range get no TotalBill.
        For Each row As DataRow In totalTable?.Rows

            ' First throws if no source row matches. Result codes come from the same code list, so
            ' a match is expected.
            Dim bill = bills.First(Function(b1) b1.Code = row("account_code").ToString)
            Dim totalBill = New TotalBill() With {
                .AccountCode = bill.Code,
                .AccountName = bill.Name,
                .Sales = row.ToDecimal("sales"),
                .Advance = row.ToDecimal("advance"),
                .BestDiscount = row.ToDecimal("discount"),
                .Total = bill.Total}
            ' Tax is whatever remains of the charge after the summed parts. For example, total
            ' 11,500 with sales 10,000, advance 500 and discount 0 gives tax 1,000.
            totalBill.Tax = totalBill.Total - (totalBill.Sales + totalBill.Advance + totalBill.BestDiscount)

            totalBills.Add(totalBill)
        Next

        Return totalBills
    End Function

End Class
