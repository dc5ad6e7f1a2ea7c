' Supplies shared factory methods that build parameterized MySqlCommand objects for delivery
' changes without executing them. One deletes the d_denpyou_rider rows for an order id, and the
' other resets one rider's state columns in d_rider. Each command is created without a connection,
' so the caller attaches one, and any transaction, before running it. Each method passes its
' builder to SetMethodAndDatabaseName before appending SQL.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

Public NotInheritable Class DeliveryUpdater

    ''' <summary>
    ''' Private, so the class is used only through its shared methods.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Removes every d_denpyou_rider row whose denpyou_id equals orderId. If no row matches, zero
    ''' rows are affected and no error is raised.
    ''' </summary>
    Public Shared Function GetDeleteDeliver(ByVal orderId As Integer) As MySqlCommand
        Dim builder As New System.Text.StringBuilder
        Belmeren.Database.DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("delete from d_denpyou_rider ")
        builder.AppendLine("where  ")
        builder.AppendLine("	denpyou_id = @denpyou_id ")

        Dim cm As New MySqlCommand(builder.ToString)
        cm.Parameters.AddWithValue("denpyou_id", orderId)

        Return cm
    End Function

    ''' <summary>
    ''' Gets the update query for the driver state on a delivery.
    ''' </summary>
    ''' <param name="driverId">The driver that is having his state changed.</param>
    ''' <param name="stateId">The state that is being applied to the driver.</param>
    ''' <returns>The update query.</returns>
    Public Shared Function GetUpdateDriverStatus(ByVal driverId As Integer, ByVal stateId As Byte) As MySqlCommand
        ' Sets the new state and stamps its start with the database server's CURDATE and
        ' CURRENT_TIME. It also nulls the standby and arrival columns and sets
        ' rider_standby_confirm_flg to 1, so earlier standby data does not carry into the new
        ' state. Only the row whose rider_id equals driverId changes.
        Dim builder As New System.Text.StringBuilder
        Belmeren.Database.DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("update d_rider ")
        builder.AppendLine("set ")
        builder.AppendLine("	rider_state_id = @rider_state_id,  ")
        builder.AppendLine("	rider_state_begin_date = CURDATE(), ")
        builder.AppendLine("	rider_state_begin_time = CURRENT_TIME,  ")
        builder.AppendLine("	rider_standby_id = NULL, ")
        builder.AppendLine("	rider_standby_confirm_flg = 1,  ")
        builder.AppendLine("	rider_standby_direct_date = NULL, ")
        builder.AppendLine("	rider_standby_direct_time = NULL,  ")
        builder.AppendLine("	rider_arrival_date = NULL, ")
        builder.AppendLine("	rider_arrival_time = NULL ")
        builder.AppendLine("where ")
        builder.AppendLine("	rider_id = @driver_id; ")

        Dim cm As New MySqlCommand(builder.ToString)
        cm.Parameters.AddWithValue("@driver_id", driverId)
        cm.Parameters.AddWithValue("@rider_state_id", stateId)

        Return cm
    End Function

End Class
