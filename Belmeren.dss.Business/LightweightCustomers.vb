' Reads the stops of an order (d_denpyou_kokyaku) as the short customer entries a transport request prints.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

''' <summary>
''' 伝票の荷受先・立寄先・荷届先を、依頼送り状に書く簡易な顧客 (LightweightCustomer) の一覧にします。
''' </summary>
Public NotInheritable Class LightweightCustomers

    ''' <summary>
    ''' The private constructor leaves the shared Create as the only entry point.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 伝票の荷受先 (0)、立寄先 (1～18)、荷届先 (19) を順に読み込みます。荷受先は荷受、荷届先は荷届、
    ''' 立寄先は立寄区分の種類です。
    ''' </summary>
    Public Shared Function Create(orderId As Integer) As List(Of LightweightCustomer)
        Dim sql As New StringBuilder
        ' The builder starts with the text that SetMethodAndDatabaseName writes for this method,
        ' and the select statement follows it.
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine("select ddk.order_no, ")
        ' trim removes the joining space when one part is empty. Example: kokyaku_mei "ABC" with a
        ' NULL shiten_mei gives "ABC" rather than "ABC ".
        sql.AppendLine("    trim(concat(coalesce(ddk.kokyaku_mei, ''), ' ', coalesce(ddk.shiten_mei, ''))) as name, ")
        ' The address is the joined item text and juusho2 run together, then a space, then
        ' juusho3. A NULL in any part counts as empty.
        sql.AppendLine("    trim(concat(coalesce(pref.value, ''), coalesce(ddk.juusho2, ''), ' ', coalesce(ddk.juusho3, ''))) as address, ")
        sql.AppendLine("    coalesce(ddk.tantousha_mei, '') as person, ")
        sql.AppendLine("    coalesce(ddk.tel, '') as tel, ")
        sql.AppendLine("    coalesce(ddk.tachiyori_kubun_id, 0) as tachiyori_kubun_id ")
        sql.AppendLine("from d_denpyou_kokyaku ddk ")
        sql.AppendLine("    left join item pref on pref.id = 24 and pref.sub_id = ddk.juusho1_id ")
        ' Only order numbers 0 to 19 are read, and they come back in order. An order with no such
        ' rows gives an empty list.
        sql.AppendLine("where ddk.denpyou_id = @denpyou_id and ddk.order_no between 0 and 19 ")
        sql.AppendLine("order by ddk.order_no; ")

        Dim customers As New List(Of LightweightCustomer)
        Using cmd As New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@denpyou_id", orderId)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        Dim orderNo = row.ToInt32("order_no")
                        Dim type As StopAtType
                        ' Position decides the type at both ends: 0 is always Receipt and 19 is
                        ' always Deliver, whatever their tachiyori_kubun_id holds.
                        Select Case orderNo
                            Case 0
                                type = StopAtType.Receipt
                            Case 19
                                type = StopAtType.Deliver
                            Case Else
                                ' Stops 1 to 18 cast tachiyori_kubun_id directly. A NULL becomes 0
                                ' through the SQL coalesce, and a value without a matching enum
                                ' member is kept as its number.
                                type = CType(row.ToInt32("tachiyori_kubun_id"), StopAtType)
                        End Select
                        customers.Add(New LightweightCustomer With {
                            .OrderNo = orderNo,
                            .Name = row("name").ToString(),
                            .Address = row("address").ToString(),
                            .Person = row("person").ToString(),
                            .Telephone = row("tel").ToString(),
                            .StopAtType = type})
                    Next
                End Using
            End Using
        End Using
        ' The list follows order_no, because the SQL sorts by it and the loop adds rows in that
        ' order.
        Return customers
    End Function

End Class
