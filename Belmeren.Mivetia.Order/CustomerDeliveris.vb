' Loads and saves the links between customers and delivery services held in m_kokyaku_takuhaibin,
' as CustomerDelivery objects. Create joins each link to its customer and delivery-service rows
' and returns them ordered for display. Update replaces the whole link table with a given set
' inside one transaction. The shared methods keep no state between calls, and each opens its own
' connection from ConnectionString.
Imports MySql.Data.MySqlClient
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.Database.ConnectionInfo
Imports System.Collections.ObjectModel
Public NotInheritable Class CustomerDeliveris

    Public Shared Function Create() As ObservableCollection(Of CustomerDelivery)
        Dim ret = New ObservableCollection(Of CustomerDelivery)

        Dim sql = New StringBuilder()

        ' Coalesce turns null columns into 0 or an empty string, so the row conversions below
        ' never see DBNull.
        sql.AppendLine("select  ")
        sql.AppendLine("	coalesce(mkt.kokyaku_id, 0) as kokyaku_id, ")
        sql.AppendLine("	coalesce(mkt.takuhaibin_id, 0) as takuhaibin_id, ")
        sql.AppendLine("	coalesce(mkt.is_tax, 0) as is_tax, ")
        sql.AppendLine("	coalesce(mt.tanka, 0) as tanka, ")
        sql.AppendLine("	coalesce(mk.kokyaku_mei_kana, '') as kokyaku_mei_kana ")
        sql.AppendLine("from m_kokyaku_takuhaibin mkt ")
        ' The inner joins drop any link whose customer row or delivery-service row is missing.
        sql.AppendLine("   inner join m_kokyaku mk ")
        sql.AppendLine("       on mk.id = mkt.kokyaku_id ")
        sql.AppendLine("   inner join m_takuhaibin mt ")
        sql.AppendLine("       on mt.takuhaibin_id = mkt.takuhaibin_id ")
        sql.AppendLine("order by mk.kokyaku_mei_kana, mkt.takuhaibin_id; ")

        Dim dt As DataTable

        Using com = New MySqlCommand(sql.ToString()),
            db = MySqlFacade.Create(ConnectionString)

            dt = db.GetDataTable(com)

        End Using
        ' Rows are copied into new objects after the connection is disposed. The unit price comes
        ' from the delivery-service row, not from the link, and IsChecked keeps its default of
        ' False.
        For Each dr As DataRow In dt?.Rows

            Dim info = New CustomerDelivery
            info.CustomerId = dr.ToInt32("kokyaku_id")
            info.DeliveryId = dr.ToInt32("takuhaibin_id")
            info.IsTax = dr.ToBool("is_tax")
            info.Price = CType(dr.ToInt32("tanka"), Decimal)

            ret.Add(info)

        Next

        dt?.Reset()

        Return ret

    End Function



    Public Shared Function Update(infos As IEnumerable(Of CustomerDelivery)) As Boolean
        Dim ret = False

        Dim sql = New StringBuilder()

        sql.AppendLine("insert into m_kokyaku_takuhaibin ( kokyaku_id, takuhaibin_id, is_tax )  ")
        sql.AppendLine("values ( @kokyaku_id, @takuhaibin_id, @is_tax ); ")

        Using db = MySqlFacade.Create(ConnectionString)

            db.BeginTransaction(IsolationLevel.RepeatableRead)
            Try

                ' Every existing link is deleted first, so links absent from infos disappear. The
                ' delete runs in the same transaction as the inserts, so a failing insert rolls it
                ' back too and the old links remain.
                Using com = New MySqlCommand("delete from m_kokyaku_takuhaibin;")
                    db.ExecuteNonQuery(com)
                End Using

                For Each info In infos
                    ' The SQL text is built once, but each link gets a fresh command with its own
                    ' three parameters.
                    Using com = New MySqlCommand(sql.ToString())
                        com.Parameters.AddWithValue("@kokyaku_id", info.CustomerId)
                        com.Parameters.AddWithValue("@takuhaibin_id", info.DeliveryId)
                        com.Parameters.AddWithValue("@is_tax", info.IsTax)

                        db.ExecuteNonQuery(com)
                    End Using

                Next

                db.Commit()
                ret = True

            Catch ex As Exception
                ' Any exception ends here, including one from a Nothing infos. It is not rethrown,
                ' so the method returns False. An empty infos commits an empty table and returns
                ' True.
                db.Rollback()
            End Try

        End Using

        Return ret
    End Function


End Class
