' Reads and writes home-delivery master rows (m_takuhaibin) and the delivery lines attached to an
' order (d_denpyou_takuhaibin), mapping both to HomeDelivery objects. Every read and write except
' SelectDelivery first checks SystemInfo.UseHomeDelivery and returns an empty collection or False
' when it is off. Overloads without a MySqlFacade open and dispose their own connection, and the
' master-table Update also wraps its work in a RepeatableRead transaction. Overloads that take a
' MySqlFacade run on the caller's connection and leave transaction control to the caller. Both
' kinds of write replace rather than merge: they delete the existing rows first and then insert
' one row per item.
Imports System.Collections.ObjectModel
Imports Belmeren.dss.Forms2

Public Class HomeDeliveries
    ''' <summary>
    ''' Returns the full master list, ordered by priority and then id so that equal priorities still
    ''' come back in a fixed order. Each item starts with Count 1 and OrderId 0, because master rows
    ''' belong to no order.
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of HomeDelivery)
        Dim result = New ObservableCollection(Of HomeDelivery)
        If Not SystemInfo.UseHomeDelivery Then Return result

        Dim query = New Text.StringBuilder
        Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)
        query.AppendLine("select ")
        query.AppendLine("	takuhaibin_id, ")
        query.AppendLine("	takuhaibin_mei, ")
        query.AppendLine("	is_tax, ")
        query.AppendLine("	tani, ")
        query.AppendLine("	tanka, ")
        query.AppendLine("	is_tax_sitabarai, ")
        query.AppendLine("	sitabarai, ")
        query.AppendLine("	bikou, ")
        query.AppendLine("	priority ")
        query.AppendLine("from m_takuhaibin ")
        query.AppendLine("order by priority, takuhaibin_id; ")
        Dim dt As DataTable

        Using cmd = New MySql.Data.MySqlClient.MySqlCommand(query.ToString)
            ' The connection is held only for the fetch; the DataTable is disconnected, so its
            ' rows are mapped after the connection closes.
            Using db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
                dt = db.GetDataTable(cmd)
            End Using
        End Using

        For Each drRow As DataRow In dt?.Rows
            ' Count is assigned before UnitPrice, so the Count setter first computes Total as 0 ×
            ' 1 = 0 and the UnitPrice setter then recomputes it. For a tanka of 500, Total ends at
            ' 500 × 1 = 500.
            result.Add(New HomeDelivery With {
                       .Count = 1,
                       .DefaultDriverPrice = drRow.ToDecimal("sitabarai"),
                       .HomeDeliveryId = drRow.ToInt32("takuhaibin_id"),
                       .IsTax = drRow.ToBool("is_tax"),
                       .IsTaxDriver = drRow.ToBool("is_tax_sitabarai"),
                       .Name = drRow("takuhaibin_mei").ToString,
                       .Note = drRow("bikou").ToString,
                       .OrderId = 0,
                       .Unit = drRow("tani").ToString,
                       .UnitPrice = drRow.ToDecimal("tanka"),
                       .Priority = drRow.ToInt32("priority")
                       })
        Next

        dt?.Reset()

        Return result
    End Function

    ''' <summary>
    ''' Opens its own connection for the order lookup. When home delivery is disabled it returns an
    ''' empty collection early, without connecting.
    ''' </summary>
    Public Shared Function Create(orderId As Integer) As ObservableCollection(Of HomeDelivery)
        Dim result = New ObservableCollection(Of HomeDelivery)
        If Not SystemInfo.UseHomeDelivery Then Return result

        Using db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
            result = Create(db, orderId)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Loads the delivery lines saved on one order. unit_price and count come from the order row,
    ''' not from the master tanka, while name, unit, tax flags, driver price and note come from the
    ''' master row.
    ''' </summary>
    Public Shared Function Create(db As MySqlFacade, orderId As Integer) As ObservableCollection(Of HomeDelivery)
        Dim result = New ObservableCollection(Of HomeDelivery)
        If Not SystemInfo.UseHomeDelivery Then Return result

        Dim query = New Text.StringBuilder
        Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)
        query.AppendLine("select ")
        query.AppendLine("	ddt.denpyou_id, ")
        query.AppendLine("	mt.takuhaibin_id, ")
        query.AppendLine("	mt.takuhaibin_mei, ")
        query.AppendLine("	mt.is_tax, ")
        query.AppendLine("	mt.tani, ")
        query.AppendLine("	ddt.unit_price, ")
        query.AppendLine("	ddt.count, ")
        ' total is computed in SQL and assigned after Count. The UnitPrice setter then recomputes
        ' it as unit_price × Count, e.g. 250 × 4 = 1000, which matches the SQL value.
        query.AppendLine("	(ddt.unit_price * ddt.count) as total, ")
        query.AppendLine("	mt.is_tax_sitabarai, ")
        query.AppendLine("	mt.sitabarai, ")
        query.AppendLine("	mt.bikou ")
        query.AppendLine("from d_denpyou_takuhaibin ddt ")
        query.AppendLine("	inner join m_takuhaibin mt ")
        query.AppendLine("		on ddt.takuhaibin_id = mt.takuhaibin_id ")
        ' Because of the inner join, an order line whose takuhaibin_id no longer exists in
        ' m_takuhaibin is not returned.
        query.AppendLine("where ddt.denpyou_id = @denpyou_id; ")
        Dim dt As DataTable

        Using cmd = New MySql.Data.MySqlClient.MySqlCommand(query.ToString)
            cmd.Parameters.AddWithValue("@denpyou_id", orderId)
            dt = db.GetDataTable(cmd)
        End Using

        ' The Using block disposes the table once its rows have been copied into HomeDelivery
        ' objects.
        Using dt
            For Each drRow As DataRow In dt.Rows
                result.Add(New HomeDelivery With {
                           .Count = drRow.ToInt32("count"),
                           .DefaultDriverPrice = drRow.ToDecimal("sitabarai"),
                           .HomeDeliveryId = drRow.ToInt32("takuhaibin_id"),
                           .IsTax = drRow.ToBool("is_tax"),
                           .IsTaxDriver = drRow.ToBool("is_tax_sitabarai"),
                           .Name = drRow("takuhaibin_mei").ToString,
                           .Note = drRow("bikou").ToString,
                           .OrderId = drRow.ToInt32("denpyou_id"),
                           .Total = drRow.ToDecimal("total"),
                           .Unit = drRow("tani").ToString,
                           .UnitPrice = drRow.ToDecimal("unit_price")
                           })
            Next
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Looks up the delivery registered for a customer in m_kokyaku_takuhaibin and returns the
    ''' matching item from the caller's list, so the result is one of the passed instances, not a
    ''' new object. Because limit 1 has no order by, a customer with several rows gets whichever row
    ''' the server returns first.
    ''' </summary>
    Public Shared Function SelectDelivery(customerId As Integer, deliveries As IEnumerable(Of HomeDelivery)) As HomeDelivery
        Dim result As HomeDelivery = Nothing

        Dim query = New Text.StringBuilder
        Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)
        query.AppendLine("select mkt.takuhaibin_id from m_kokyaku_takuhaibin mkt ")
        query.AppendLine("where mkt.kokyaku_id = @kokyaku_id limit 1; ")

        Dim tr = Nothing

        Using cmd = New MySql.Data.MySqlClient.MySqlCommand(query.ToString)
            cmd.Parameters.AddWithValue("@kokyaku_id", customerId)

            Using db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
                tr = db.ExecuteScalar(cmd)
            End Using
        End Using

        ' The DBNull check comes before CInt. A stored id with no matching HomeDeliveryId in
        ' deliveries still yields Nothing from FirstOrDefault.
        If Not IsDBNull(tr) Then result = deliveries.FirstOrDefault(Function(d) d.HomeDeliveryId = CInt(tr))

        Return result
    End Function

    ''' <summary>
    ''' Replaces the whole master table atomically: the delete and all inserts share one
    ''' RepeatableRead transaction. A Nothing collection or a disabled feature returns False before
    ''' any connection opens.
    ''' </summary>
    Public Shared Function Update(collection As IEnumerable(Of HomeDelivery)) As Boolean
        Dim result As Boolean = Nothing
        If Not SystemInfo.UseHomeDelivery Then Return False
        If collection Is Nothing Then Return False

        Using db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                result = Update(collection, db)
                db.Commit()

            Catch ex As Exception
                ' Rolling back before rethrowing restores the previously committed rows if any
                ' delete or insert failed partway.
                db.Rollback()
                Throw
            End Try
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Runs on the caller's connection and transaction. It deletes every master row, then inserts
    ''' one row per item, and returns True when at least one insert affected a row. For three items
    ''' cnt ends at 3 and the result is True; for an empty collection the table is left empty and
    ''' the result is False.
    ''' </summary>
    Public Shared Function Update(collection As IEnumerable(Of HomeDelivery), db As MySqlFacade) As Boolean
        Dim result As Boolean = Nothing
        If Not SystemInfo.UseHomeDelivery Then Return result

        Dim cnt As Integer
        Dim query = New Text.StringBuilder

        Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)
        query.AppendLine("delete from m_takuhaibin; ")

        Using cmd = New MySql.Data.MySqlClient.MySqlCommand(query.ToString)
            db.ExecuteNonQuery(cmd)
        End Using

        ' This check comes after the delete, so on this overload a Nothing collection still
        ' empties the table. The transactional overload screens out Nothing before calling here.
        If collection Is Nothing Then Return result

        cnt = Nothing
        Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)
        ' Clearing the builder removes the delete text, so each command sent in the loop carries
        ' only the insert.
        query.Length = 0
        query.AppendLine("insert into m_takuhaibin ( ")
        query.AppendLine("	takuhaibin_id, ")
        query.AppendLine("	takuhaibin_mei, ")
        query.AppendLine("	is_tax, ")
        query.AppendLine("	tani, ")
        query.AppendLine("	tanka, ")
        query.AppendLine("	is_tax_sitabarai, ")
        query.AppendLine("	sitabarai, ")
        query.AppendLine("	bikou, ")
        query.AppendLine("	priority ")
        query.AppendLine(") values (")
        query.AppendLine("	@takuhaibin_id, ")
        query.AppendLine("	@takuhaibin_mei, ")
        query.AppendLine("	@is_tax, ")
        query.AppendLine("	@tani, ")
        query.AppendLine("	@tanka, ")
        query.AppendLine("	@is_tax_sitabarai, ")
        query.AppendLine("	@sitabarai, ")
        query.AppendLine("	@bikou, ")
        query.AppendLine("	@priority ")
        query.AppendLine("); ")

        For Each delivery As HomeDelivery In collection
            ' A new command is created for each item, so each item's parameter values stay
            ' separate. cnt sums the affected rows across all inserts.
            Using cmd = New MySql.Data.MySqlClient.MySqlCommand(query.ToString)
                cmd.Parameters.AddWithValue("@takuhaibin_id", delivery.HomeDeliveryId)
                cmd.Parameters.AddWithValue("@takuhaibin_mei", delivery.Name)
                cmd.Parameters.AddWithValue("@is_tax", delivery.IsTax)
                cmd.Parameters.AddWithValue("@tani", delivery.Unit)
                cmd.Parameters.AddWithValue("@tanka", delivery.UnitPrice)
                cmd.Parameters.AddWithValue("@total", delivery.Total)
                cmd.Parameters.AddWithValue("@is_tax_sitabarai", delivery.IsTaxDriver)
                cmd.Parameters.AddWithValue("@sitabarai", delivery.DefaultDriverPrice)
                cmd.Parameters.AddWithValue("@bikou", delivery.Note)
                cmd.Parameters.AddWithValue("@priority", delivery.Priority)
                cnt = cnt + db.ExecuteNonQuery(cmd)
            End Using
        Next

        result = (cnt <> 0)

        Return result
    End Function

    ''' <summary>
    ''' Replaces the delivery lines of one order: it deletes the order's existing rows, then inserts
    ''' one row per item with that item's UnitPrice and Count. A Nothing or empty collection returns
    ''' False before the delete, so the order's existing lines stay unchanged.
    ''' </summary>
    Public Shared Function Update(collection As IEnumerable(Of HomeDelivery), db As MySqlFacade, orderId As Integer) As Boolean
        Dim result As Boolean = Nothing
        If Not SystemInfo.UseHomeDelivery Then Return result
        If collection Is Nothing Then Return result
        If Not collection.Any Then Return result

        Dim cnt As Integer = Nothing
        Dim query = New Text.StringBuilder

        Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)
        query.AppendLine("delete from d_denpyou_takuhaibin ")
        query.AppendLine("where ")
        query.AppendLine("	denpyou_id = @denpyou_id; ")

        Using cmd = New MySql.Data.MySqlClient.MySqlCommand(query.ToString)
            cmd.Parameters.AddWithValue("@denpyou_id", orderId)
            ' Deleted rows are counted as well, so the result is True if old lines were removed or
            ' new ones were inserted.
            cnt = cnt + db.ExecuteNonQuery(cmd)
        End Using

        Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)
        query.Length = 0
        query.AppendLine("insert into d_denpyou_takuhaibin ( ")
        query.AppendLine("	denpyou_id, ")
        query.AppendLine("	takuhaibin_id, ")
        query.AppendLine("	unit_price, ")
        query.AppendLine("	count ")
        query.AppendLine(") values (")
        query.AppendLine("	@denpyou_id, ")
        query.AppendLine("	@takuhaibin_id, ")
        query.AppendLine("	@unit_price, ")
        query.AppendLine("	@count ")
        query.AppendLine("); ")

        For Each delivery As HomeDelivery In collection
            Using cmd = New MySql.Data.MySqlClient.MySqlCommand(query.ToString)
                cmd.Parameters.AddWithValue("@denpyou_id", orderId)
                cmd.Parameters.AddWithValue("@takuhaibin_id", delivery.HomeDeliveryId)
                cmd.Parameters.AddWithValue("@unit_price", delivery.UnitPrice)
                cmd.Parameters.AddWithValue("@count", delivery.Count)
                cnt = cnt + db.ExecuteNonQuery(cmd)
            End Using
        Next

        result = (cnt <> 0)

        Return result
    End Function
End Class
