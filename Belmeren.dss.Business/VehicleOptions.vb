' Reads and writes the vehicle options (m_vehicle_option) that a vehicle is fitted with and the vehicle option window edits.
Imports System.Collections.ObjectModel
Imports Belmeren.dss.Forms2

''' <summary>
''' 車両オプション (m_vehicle_option) の一覧を読み込み、編集した一覧を書き戻します。
''' </summary>
Public NotInheritable Class VehicleOptions

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていないオプションを並び順に読み込みます。どのオプションも車両に付いていない (Apply が False) 状態です。
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of VehicleOption)
        Return MasterList.Read(System.Reflection.MethodBase.GetCurrentMethod, "coalesce(summary, '') as summary, coalesce(order_no, 0) as order_no", "m_vehicle_option",
            Function(row) New VehicleOption With {
                .OptionId = row.ToInt32("id"),
                .Summary = row("summary").ToString(),
                .OrderNo = row.ToInt32("order_no")})
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のないオプションは追加して ID を持たせ、ID のあるオプションは更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にないオプションは削除済みにします。
    ''' </summary>
    ''' <param name="options">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Sub Update(options As IEnumerable(Of VehicleOption), origins As IEnumerable(Of VehicleOption), info As OperatorInfo)
        MasterList.Write("m_vehicle_option", options, origins, Function(o) o.OptionId, Sub(o, id) o.OptionId = id,
            "insert into m_vehicle_option (summary, order_no) values (@summary, @order_no); ",
            "update m_vehicle_option set summary = @summary, order_no = @order_no where id = @id; ",
            Sub(cmd, o)
                cmd.Parameters.AddWithValue("@summary", o.Summary)
                cmd.Parameters.AddWithValue("@order_no", o.OrderNo)
            End Sub)
    End Sub

End Class
