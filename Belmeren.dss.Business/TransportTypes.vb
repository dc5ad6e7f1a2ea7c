' Reads and writes the transport types (m_transport_type) that the traffic information screens offer.
Imports System.Collections.ObjectModel
Imports Belmeren.dss.Forms2

''' <summary>
''' 配送方法 (m_transport_type) の一覧を読み込み、編集した一覧を書き戻します。
''' </summary>
Public NotInheritable Class TransportTypes

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていない配送方法を表示順に読み込みます。
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of TransportType)
        Return MasterList.Read(System.Reflection.MethodBase.GetCurrentMethod, "coalesce(transport_type_name, '') as transport_type_name, coalesce(order_no, 0) as order_no", "m_transport_type",
            Function(row) New TransportType With {
                .Id = row.ToInt32("id"),
                .Name = row("transport_type_name").ToString(),
                .OrderNo = row.ToInt32("order_no")})
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のない配送方法は追加して ID を持たせ、ID のある配送方法は更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にない配送方法は削除済みにします。
    ''' </summary>
    ''' <param name="types">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Sub Update(types As IEnumerable(Of TransportType), origins As IEnumerable(Of TransportType), info As OperatorInfo)
        MasterList.Write("m_transport_type", types, origins, Function(t) t.Id, Sub(t, id) t.Id = id,
            "insert into m_transport_type (transport_type_name, order_no) values (@name, @order_no); ",
            "update m_transport_type set transport_type_name = @name, order_no = @order_no where id = @id; ",
            Sub(cmd, t)
                cmd.Parameters.AddWithValue("@name", t.Name)
                cmd.Parameters.AddWithValue("@order_no", t.OrderNo)
            End Sub)
    End Sub

End Class
