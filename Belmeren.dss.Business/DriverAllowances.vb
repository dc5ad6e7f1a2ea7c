' Loads the allowances set up for one driver, each joined with its allowance master row, into an
' observable collection of DriverAllowance objects. The one-argument Create opens and disposes its
' own connection and hands it to the two-argument Create, which builds the query, reads the table
' and maps each row. Callers that already hold a MySqlFacade, for example inside a transaction,
' call the second overload directly.
Imports System.Collections.ObjectModel

Public Class DriverAllowances
    Public Shared Function Create(driverId As Integer) As ObservableCollection(Of DriverAllowance)
        Dim result = New ObservableCollection(Of DriverAllowance)

        ' The connection lives only for this call, but the collection is fully built before
        ' disposal, so it stays usable afterwards.
        Using db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
            result = Create(driverId, db)
        End Using

        Return result
    End Function

    Public Shared Function Create(driverId As Integer, db As MySqlFacade) As ObservableCollection(Of DriverAllowance)
        Dim result = New ObservableCollection(Of DriverAllowance)
        Dim query = New Text.StringBuilder
        Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)

        query.AppendLine("select  ")
        query.AppendLine("	mra.rider_id, ")
        query.AppendLine("	mra.allowance_id, ")
        query.AppendLine("	ma.allowance_name, ")
        query.AppendLine("	ma.calculate_subject_type, ")
        query.AppendLine("	ma.is_payment, ")
        query.AppendLine("	ma.is_tax, ")
        query.AppendLine("	mra.subject_percent, ")
        query.AppendLine("	mra.default_price	 ")
        query.AppendLine("from m_rider_allowance mra ")
        ' The inner join drops any driver allowance whose allowance_id has no m_allowance row, so
        ' such entries never reach the result.
        query.AppendLine("	inner join m_allowance ma using(allowance_id) ")
        query.AppendLine("where ")
        query.AppendLine("	mra.rider_id = @driver_id; ")

        Using cmd = New MySql.Data.MySqlClient.MySqlCommand(query.ToString)
            cmd.Parameters.AddWithValue("@driver_id", driverId)

            Using dt = db.GetDataTable(cmd)
                For Each row As DataRow In dt.Rows
                    ' AllowanceType is filled from is_payment through CInt. A driver with no rows
                    ' yields an empty collection rather than Nothing.
                    Dim a = New DriverAllowance With {
                        .AllowanceId = row.ToInt32("allowance_id"),
                        .AllowanceName = row("allowance_name").ToString,
                        .AllowanceType = CInt(row("is_payment")),
                        .CalculateSubjectType = CInt(row("calculate_subject_type")),
                        .DriverId = row.ToInt32("rider_id"),
                        .IsTax = row.ToBool("is_tax"),
                        .Price = row.ToDecimal("default_price"),
                        .SubjectPercent = row.ToDecimal("subject_percent")
                        }
                    result.Add(a)
                Next

                dt.Reset()
            End Using
        End Using

        Return result
    End Function
End Class
