Imports MySql.Data.MySqlClient

''' <summary>
''' 付加料金検索のデータセット: 付加料金マスター (m_ryoukin_fuka) の一覧です。
''' </summary>
Public Class PriceOtherSearchData
    Inherits DataSet

    ''' <summary>
    ''' As in the edit dataset, the single list table is exposed by the property and also added to
    ''' Tables.
    ''' </summary>
    Public Sub New()
        MyBase.New("PriceOtherSearchData")
        m_ryoukin_fuka = New m_ryoukin_fukaDataTable()
        Tables.Add(m_ryoukin_fuka)
    End Sub

    ''' <summary>付加料金の一覧</summary>
    Public ReadOnly Property m_ryoukin_fuka As m_ryoukin_fukaDataTable

    ''' <summary>付加料金の一覧の表: 料金区分と数量区分は名前で持ちます。</summary>
    Public Class m_ryoukin_fukaDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("m_ryoukin_fuka")
            ' ryoukin_kubun and suuryou_kubun hold display names from the item joins, not the
            ' kubun ids stored in m_ryoukin_fuka.
            Columns.Add("id", GetType(Integer))
            Columns.Add("ryoukin_shubetsu_mei", GetType(String))
            Columns.Add("ryoukin_kubun", GetType(String))
            Columns.Add("suuryou_kubun", GetType(String))
            Columns.Add("unit_name", GetType(String))
            Columns.Add("price", GetType(Decimal))
        End Sub

    End Class

End Class

Namespace PriceOtherSearchDataTableAdapters

    ''' <summary>付加料金の一覧を読み込みます。</summary>
    Public Class m_ryoukin_fukaTableAdapter
        Inherits MasterTableAdapter

        ''' <summary>
        ''' 料金種別名が name (LIKE の形) に合う、削除されていない付加料金を読み込みます。
        ''' 料金区分と数量区分の名前は、それぞれの項目定義 (item) から引きます。
        ''' </summary>
        Public Function FillBy(ByVal table As PriceOtherSearchData.m_ryoukin_fukaDataTable, ByVal priceKubunItemId As Integer, ByVal amountKubunItemId As Integer, ByVal name As String) As Integer
            ' Each item join matches both the item id passed in and the record's kubun id as
            ' sub_id. Because they are left joins, a record with no matching item is still listed,
            ' with a null name. name is used as a LIKE pattern as given, so the caller supplies
            ' any wildcards; for example, "%A%" matches names containing A. Deleted records are
            ' left out, and rows come in id order.
            Return FillTable(table,
                "select f.id, f.ryoukin_shubetsu_mei, ip.value as ryoukin_kubun, ia.value as suuryou_kubun, f.unit_name, f.price " &
                "from m_ryoukin_fuka f " &
                "left join item ip on ip.id = @price_item_id and ip.sub_id = f.fuka_ryoukin_kubun_id " &
                "left join item ia on ia.id = @amount_item_id and ia.sub_id = f.fuka_suuryou_kubun_id " &
                "where f.sakujo_flg = 0 and f.ryoukin_shubetsu_mei like @name " &
                "order by f.id",
                Param("@price_item_id", priceKubunItemId), Param("@amount_item_id", amountKubunItemId), Param("@name", name))
        End Function

    End Class

End Namespace
