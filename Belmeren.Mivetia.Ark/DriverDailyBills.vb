' Loads and soft-deletes driver daily bills in d_seikyuu_driver_daily through MySqlFacade. Create
' builds a select joined to m_rider, filtered by an inclusive date range and optionally by one
' driver, reads it into a DataTable and turns each row into a DriverDailyBill through CreateBill,
' in account_code order. Delete sets sakujo_flg to 1 on the rows whose ids come from the given
' bills, inside a transaction. Both start their SQL text with DbModule.SetMethodAndDatabaseName
' before appending the statement, and each call opens its own connection.
Imports System.Collections.ObjectModel
Imports System.Data
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports MySql.Data.MySqlClient

''' <summary>
''' DriverDailyBillを生成するFactoryクラスです
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class DriverDailyBills

    ''' <summary>
    ''' Both bounds are cut to their date part and used with SQL between, so the range is inclusive
    ''' at both ends; a begin later than the end yields an empty collection.
    ''' </summary>
    Public Shared Function Create(driver As Driver, beginDate As Date, endDate As Date) As ObservableCollection(Of DriverDailyBill)

        Dim bills As New ObservableCollection(Of DriverDailyBill)

        Dim sb As New StringBuilder
        Call DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod())

        sb.AppendLine("select ")
        sb.AppendLine("	ddsd.id as bill_id, ")
        sb.AppendLine("	ddsd.account_date, ")
        sb.AppendLine("	ddsd.account_code, ")
        sb.AppendLine("	ddsd.driver_id, ")
        sb.AppendLine("	mr.rider_mei as driver_name, ")
        sb.AppendLine("	ddsd.base, ")
        sb.AppendLine("	ddsd.sales, ")
        sb.AppendLine("	ddsd.rate, ")
        sb.AppendLine("	ddsd.agreed, ")
        sb.AppendLine("	ddsd.order_tollway, ")
        sb.AppendLine("	ddsd.really_tollway, ")
        sb.AppendLine("	ddsd.advance_tollway, ")
        sb.AppendLine("	ddsd.extra1, ")
        sb.AppendLine("	ddsd.extra2, ")
        sb.AppendLine("	ddsd.extra3, ")
        sb.AppendLine("	ddsd.extra4, ")
        sb.AppendLine("	ddsd.tax, ")
        sb.AppendLine("	ddsd.daily_wages, ")
        ' The total column leaves the query already summed with the four extras, and CreateBill
        ' stores that sum in Total.
        sb.AppendLine("	ddsd.total + ddsd.extra1 + ddsd.extra2 + ddsd.extra3 + ddsd.extra4 as total ")
        sb.AppendLine("from d_seikyuu_driver_daily ddsd ")
        sb.AppendLine("	inner join m_rider mr ")
        sb.AppendLine("		on ddsd.driver_id = mr.id ")
        ' Putting the flag tests in the inner join's on clause filters just as a where would:
        ' deleted bills and bills whose rider is deleted are both left out.
        sb.AppendLine("		and ddsd.sakujo_flg = 0 ")
        sb.AppendLine("		and mr.sakujo_flg = 0 ")
        sb.AppendLine("where account_date between @begin_date and @end_date ")

        ' A missing driver or a DriverId of 0 means no driver filter, so the bills of every driver
        ' in the range come back.
        If driver IsNot Nothing AndAlso driver.DriverId <> 0 Then
            sb.AppendLine("   and ddsd.driver_id = @driver_id ")
        End If

        sb.AppendLine("order by ddsd.account_code; ")

        Dim dt As DataTable

        Using command As New MySqlCommand(sb.ToString)

            command.Parameters.AddWithValue("@begin_date", beginDate.Date)
            command.Parameters.AddWithValue("@end_date", endDate.Date)

            ' Same test as above, so @driver_id is bound exactly when the query text contains it.
            If driver IsNot Nothing AndAlso driver.DriverId <> 0 Then
                command.Parameters.AddWithValue("@driver_id", driver.DriverId)
            End If

            ' The connection lives only for the fetch; the DataTable is read after the connector
            ' is disposed.
            Using connector As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                dt = connector.GetDataTable(command)
            End Using
        End Using

        ' No matching rows gives an empty collection, never Nothing.
        For Each dr As DataRow In dt.Rows
            Dim bill As DriverDailyBill = CreateBill(dr)
            bills.Add(bill)
        Next

        dt.Dispose()

        Return bills
    End Function

    ''' <summary>
    ''' DataRowの情報をもとにDriverDailyBillを作成し返します。
    ''' </summary>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function CreateBill(row As DataRow) As DriverDailyBill
        Dim bill As New DriverDailyBill
        With bill
            .BillId = row.ToInt32("bill_id")
            ' DBNull.ToString returns an empty string, so a null code or name becomes "" rather
            ' than Nothing.
            .AccountCode = row("account_code").ToString
            .AccountDate = row.ToDateTime("account_date")
            .DriverId = row.ToInt32("driver_id")
            .DriverName = row("driver_name").ToString
            .Base = row.ToDecimal("base")
            .Sales = row.ToDecimal("sales")
            .Rate = row.ToDecimal("rate")
            .Agreed = row.ToDecimal("agreed")
            .OrderTollway = row.ToDecimal("order_tollway")
            .ReallyTollway = row.ToDecimal("really_tollway")
            .AdvanceTollway = row.ToDecimal("advance_tollway")
            .Extra1 = row.ToDecimal("extra1")
            .Extra2 = row.ToDecimal("extra2")
            .Extra3 = row.ToDecimal("extra3")
            .Extra4 = row.ToDecimal("extra4")
            .Tax = row.ToDecimal("tax")
            .DailyWages = row.ToDecimal("daily_wages")
            .Total = row.ToDecimal("total")
        End With

        Return bill

    End Function

    Public Shared Function Delete(bills As ObservableCollection(Of DriverDailyBill), operatorId As Integer) As Integer
        Dim result As Integer = 0

        ' Returns 0 without touching the database when the collection is empty; a Nothing
        ' collection makes Any throw ArgumentNullException.
        If Not bills.Any() Then
            Return 0
        End If

        ' Integer ids joined as text, e.g. ids 3, 7 and 12 give "3,7,12"; a repeated id appears
        ' twice in the list but still matches its row once.
        Dim billIdList As String = String.Join(",", From b In bills Select b.BillId)

        Dim sb As New StringBuilder
        Call DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod())

        sb.AppendLine("update d_seikyuu_driver_daily ")
        sb.AppendLine("set ")
        sb.AppendLine("	sakujo_flg = 1, ")
        sb.AppendLine("	update_date = NOW(), ")
        sb.AppendLine("	update_operator_id = @operator_id ")
        sb.AppendLine("where ")
        sb.AppendLine($"	id in ({billIdList}); ")

        Using command As New MySqlCommand(sb.ToString)

            command.Parameters.AddWithValue("@operator_id", operatorId)

            Using connector As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Try
                    connector.BeginTransaction()
                    result = connector.ExecuteNonQuery(command)
                    connector.Commit()
                Catch ex As Exception
                    ' Any failure rolls the update back and rethrows the original exception, so no
                    ' partial deletion is committed and the caller sees the error.
                    connector.Rollback()
                    Throw
                End Try
            End Using
        End Using

        Return result
    End Function


End Class
