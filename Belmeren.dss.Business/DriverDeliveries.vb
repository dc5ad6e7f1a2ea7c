' Reads and writes the drivers' home-delivery lines of an order (d_denpyou_driver_takuhaibin).
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient

''' <summary>
''' 伝票のドライバーの宅配便明細 (d_denpyou_driver_takuhaibin) を読み書きします。金額 (Total) はドライバーへの下払です。
''' </summary>
Public NotInheritable Class DriverDeliveries

    ''' <summary>
    ''' The constructor is private, so the class is never instantiated and is used only through its
    ''' shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 伝票のドライバーの宅配便明細を読みます (ドライバーコード、宅配便の順)。
    ''' </summary>
    Public Shared Function Create(orderId As Integer) As ObservableCollection(Of DriverDelivery)
        ' Opens its own connection and disposes of it after the read. Callers that already hold a
        ' facade, such as one inside a transaction, call the overload below directly.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Return Create(db, orderId)
        End Using
    End Function

    Public Shared Function Create(db As MySqlFacade, orderId As Integer) As ObservableCollection(Of DriverDelivery)
        Dim result As New ObservableCollection(Of DriverDelivery)
        Dim sql As New StringBuilder()
        ' SetMethodAndDatabaseName writes into the builder before any select text is appended, so
        ' whatever it adds comes ahead of the statement.
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("    dddt.driver_id, ")
        ' The left joins keep a line whose driver or delivery master row is missing. Coalesce then
        ' gives empty names and zero numbers for those columns, so the row readers below never get
        ' SQL nulls from them.
        sql.AppendLine("    coalesce(mr.rider_code, '') as rider_code, ")
        sql.AppendLine("    coalesce(mr.rider_mei, '') as rider_mei, ")
        sql.AppendLine("    dddt.takuhaibin_id, ")
        sql.AppendLine("    coalesce(mt.takuhaibin_mei, '') as takuhaibin_mei, ")
        sql.AppendLine("    coalesce(mt.tani, '') as tani, ")
        sql.AppendLine("    coalesce(dddt.is_tax, 0) as is_tax, ")
        sql.AppendLine("    coalesce(dddt.unit_price, 0) as unit_price, ")
        sql.AppendLine("    coalesce(dddt.count, 0) as count, ")
        sql.AppendLine("    coalesce(dddt.sitabarai, 0) as sitabarai ")
        sql.AppendLine("from d_denpyou_driver_takuhaibin dddt ")
        sql.AppendLine("    left join m_rider mr on mr.id = dddt.driver_id ")
        sql.AppendLine("    left join m_takuhaibin mt on mt.takuhaibin_id = dddt.takuhaibin_id ")
        sql.AppendLine("where dddt.denpyou_id = @denpyou_id ")
        ' A line without a matching driver master has a null rider_code, which MySQL sorts first
        ' in ascending order. The trailing dddt.id keeps repeated driver and delivery pairs in
        ' insertion order, so the order stays stable from one read to the next.
        sql.AppendLine("order by mr.rider_code, dddt.takuhaibin_id, dddt.id; ")
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", orderId)
            ' Each returned row becomes one item. An order with no lines yields an empty
            ' collection, never Nothing.
            Using table = db.GetDataTable(command)
                For Each row As DataRow In table.Rows
                    Dim item As New DriverDelivery With {
                        .DriverId = row.ToInt32("driver_id"),
                        .DriverCode = row.Item("rider_code").ToString(),
                        .DriverName = row.Item("rider_mei").ToString(),
                        .DeliveryId = row.ToInt32("takuhaibin_id"),
                        .DeliveryName = row.Item("takuhaibin_mei").ToString(),
                        .Unit = row.Item("tani").ToString(),
                        .IsTax = row.ToInt32("is_tax") <> 0,
                        .UnitPrice = row.ToDecimal("unit_price"),
                        .Count = row.ToInt32("count")}
                    ' Total is the stored sitabarai as read, not recomputed from UnitPrice and
                    ' Count. It is assigned after the initializer, so the stored figure is the
                    ' last value written to Total.
                    item.Total = row.ToDecimal("sitabarai")
                    result.Add(item)
                Next
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' 伝票のドライバーの宅配便明細を collection で置き換えます。トランザクションの中で呼びます。
    ''' </summary>
    Public Shared Function Update(collection As IEnumerable(Of DriverDelivery), db As MySqlFacade, orderId As Integer) As Boolean
        ' Replaces rather than merges: every line of the order is deleted first, even when
        ' collection is Nothing, so passing Nothing clears the order's lines. If an Insert throws,
        ' the exception propagates and what has already been deleted or inserted stays unless the
        ' caller's transaction is rolled back.
        Delete(db, orderId, Nothing)
        If collection Is Nothing Then Return True
        For Each item In collection
            Insert(db, orderId, item)
        Next
        ' Every path returns True. Failures surface only as exceptions from the database calls,
        ' never through this result.
        Return True
    End Function

    ''' <summary>
    ''' 伝票の明細を消します。driverId を渡すとそのドライバーの明細だけです。
    ''' </summary>
    Friend Shared Sub Delete(db As MySqlFacade, orderId As Integer, driverId As Integer?)
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("delete from d_denpyou_driver_takuhaibin where denpyou_id = @denpyou_id ")
        ' The extra condition and its parameter are both added only when driverId has a value, so
        ' the placeholder and the parameter always appear together. With Nothing, the delete
        ' covers the whole order.
        If driverId.HasValue Then sql.AppendLine("and driver_id = @driver_id ")
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", orderId)
            If driverId.HasValue Then command.Parameters.AddWithValue("@driver_id", driverId.Value)
            db.ExecuteNonQuery(command)
        End Using
    End Sub

    ''' <summary>
    ''' Only keys, prices and the total are written. DriverCode, DriverName, DeliveryName and Unit
    ''' are not stored here; Create fills them from the master tables on the next read. The id
    ''' column is left out of the column list.
    ''' </summary>
    Friend Shared Sub Insert(db As MySqlFacade, orderId As Integer, item As DriverDelivery)
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("insert into d_denpyou_driver_takuhaibin ")
        sql.AppendLine("    (denpyou_id, driver_id, takuhaibin_id, is_tax, unit_price, count, sitabarai) ")
        sql.AppendLine("values (@denpyou_id, @driver_id, @takuhaibin_id, @is_tax, @unit_price, @count, @sitabarai); ")
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", orderId)
            command.Parameters.AddWithValue("@driver_id", item.DriverId)
            command.Parameters.AddWithValue("@takuhaibin_id", item.DeliveryId)
            ' IsTax goes in as a Boolean, and Create reads it back as an integer that counts as
            ' True when it is nonzero.
            command.Parameters.AddWithValue("@is_tax", item.IsTax)
            command.Parameters.AddWithValue("@unit_price", item.UnitPrice)
            command.Parameters.AddWithValue("@count", item.Count)
            command.Parameters.AddWithValue("@sitabarai", item.Total)
            db.ExecuteNonQuery(command)
        End Using
    End Sub

End Class
