' Loads the salary rows of one rider into an ObservableCollection of Paiment for binding. It
' selects rows from m_rider_salary that match the given rider_id and have sakujo_flg = 0. Each row
' is copied into a new Paiment, so changes to those objects are not written back. One overload
' owns its connection, and the other runs on a caller-supplied MySqlFacade.
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports System.Text
Imports System.Collections.ObjectModel

Public NotInheritable Class Paiments

    ''' <summary>
    ''' Opens and disposes its own connection. The empty collection created first is always replaced
    ''' by the overload's result.
    ''' </summary>
    Public Shared Function Create(ByVal driverId As Integer) As ObservableCollection(Of Paiment)
        Dim result = New ObservableCollection(Of Paiment)
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            result = Create(driverId, db)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Uses the caller's db without disposing it, so this can run inside the caller's open
    ''' connection or transaction. With no matching rows it returns an empty collection. There is no
    ''' ORDER BY, so item order is whatever the database returns.
    ''' </summary>
    Public Shared Function Create(ByVal driverId As Integer, ByVal db As MySqlFacade) As ObservableCollection(Of Paiment)
        Dim result = New ObservableCollection(Of Paiment)
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("select  ")
        sql.AppendLine("	mr.id, ")
        sql.AppendLine("	mr.rider_id, ")
        sql.AppendLine("	mr.contract_base, ")
        sql.AppendLine("	mr.rate, ")
        sql.AppendLine("	mr.deduction, ")
        sql.AppendLine("	mr.max_daily_wages, ")
        sql.AppendLine("	mr.begin_date, ")
        sql.AppendLine("	mr.end_date ")
        sql.AppendLine("from m_rider_salary mr ")
        sql.AppendLine("where mr.rider_id = @rider_id and ")
        sql.AppendLine("      mr.sakujo_flg = 0; ")
        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@rider_id", driverId)
            Using dt As DataTable = db.GetDataTable(cmd)
                ' rider_id is selected but not copied. The filter already fixes it to driverId.
                For Each dr As DataRow In dt.Rows
                    Dim p As New Paiment
                    p.BeginDate = dr.ToDateTime("begin_date")
                    p.ContractBase = dr.ToDecimal("contract_base")
                    p.Deduction = dr.ToDecimal("deduction")
                    p.EndDate = dr.ToDateTime("end_date")
                    p.Id = dr.ToInt32("id")
                    p.MaxDailyWages = dr.ToDecimal("max_daily_wages")
                    p.Rate = dr.ToDecimal("rate")
                    result.Add(p)
                Next
            End Using
        End Using
        Return result
    End Function
End Class
