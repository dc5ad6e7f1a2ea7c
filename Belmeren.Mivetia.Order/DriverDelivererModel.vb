' Reads the driver list for display and writes a driver's standby place and memo back to the
' d_rider table. Each method opens its own MySqlFacade from ConnectionInfo.ConnectionString and
' disposes it before returning, so no connection is held between calls. Update expects a row view
' carrying rider_id, standby_locate and memo columns.
Imports System.Text
Imports Belmeren.Tools.Utilities.DateTimeModule
Imports Belmeren.dss.Business
Imports Livet
Imports Belmeren.Tools.Utilities
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Friend NotInheritable Class DriverDelivererModel
    Inherits NotificationObject

    Public Function GetDelivererList() As DataView
        Dim _Result As DataView = Nothing
        Using _Facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' The DataTable is filled in memory, so its DefaultView stays usable after the facade
            ' is disposed at End Using.
            Dim _Table As DataTable = _Facade.GetDataTable(DeliverySelector.GetDriverListEx)
            _Result = _Table.DefaultView
        End Using
        Return _Result
    End Function

    Public Function Update(ByVal row As DataRowView) As Boolean
        If (row Is Nothing) Then
            Throw New ArgumentNullException("row", "パラメーターにヌルの参照が渡されました。")
        End If

        Dim _Result As Boolean = False
        Dim _Sql As New StringBuilder
        _Sql.AppendLine("update d_rider ")
        _Sql.AppendLine("set ")
        _Sql.AppendLine("   place = @place, ")
        _Sql.AppendLine("   memo = @memo ")
        _Sql.AppendLine("where rider_id = @rider_id; ")

        Using _Command As New MySqlCommand(_Sql.ToString)
            _Command.Parameters.AddWithValue("@rider_id", row("rider_id"))
            ' The @place parameter takes its value from the row's standby_locate column, not from
            ' a column named place.
            _Command.Parameters.AddWithValue("@place", row("standby_locate"))
            _Command.Parameters.AddWithValue("@memo", row("memo"))

            Using _Facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' True only when at least one row is reported affected; a rider_id matching no row
                ' gives False rather than an error.
                _Result = (_Facade.ExecuteNonQuery(_Command) > 0)
            End Using
        End Using
        Return _Result
    End Function
End Class
