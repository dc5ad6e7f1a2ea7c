Imports MySql.Data.MySqlClient

''' <summary>
''' 顧客グループ検索のデータセット: 顧客グループ (m_kaisha_code) の一覧です。
''' </summary>
Public Class KaishaSearchData
    Inherits DataSet

    Public Sub New()
        MyBase.New("KaishaSearchData")
        ' The table is created once and also registered in Tables, so the property and
        ' Tables("m_kaisha_code") refer to the same object.
        m_kaisha_code = New m_kaisha_codeDataTable()
        Tables.Add(m_kaisha_code)
    End Sub

    ''' <summary>顧客グループの一覧</summary>
    Public ReadOnly Property m_kaisha_code As m_kaisha_codeDataTable

    ''' <summary>顧客グループの一覧の表: 住所は都道府県名から続けて持ちます。</summary>
    Public Class m_kaisha_codeDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("m_kaisha_code")
            ' The column names match the aliases in FillBy's select, so the adapter fills the
            ' columns by name.
            Columns.Add("id", GetType(Integer))
            Columns.Add("kaisha_code", GetType(String))
            Columns.Add("kaisha_mei", GetType(String))
            Columns.Add("tel", GetType(String))
            ' This column holds the joined item text followed by the stored juusho2, not juusho2
            ' alone.
            Columns.Add("juusho2", GetType(String))
            Columns.Add("current_flg", GetType(Integer))
        End Sub

    End Class

End Class

Namespace KaishaSearchDataTableAdapters

    ''' <summary>顧客グループの一覧を読み込みます。</summary>
    Public Class m_kaisha_codeTableAdapter
        Inherits MasterTableAdapter

        ''' <summary>
        ''' コード、名前、カナ、電話番号 (LIKE の形) に合い、現在/過去の区分が current の、
        ''' 削除されていない顧客グループを読み込みます。
        ''' </summary>
        Public Function FillBy(ByVal table As KaishaSearchData.m_kaisha_codeDataTable, ByVal code As String, ByVal name As String, ByVal kana As String, ByVal tel As String, ByVal current As String) As Integer
            ' Every filter uses LIKE, so callers must supply their own wildcards. Name, kana and
            ' tel are wrapped in coalesce, so with the pattern '%' a NULL in those columns still
            ' matches. The code column is not wrapped. The item row with id 24 and sub_id equal to
            ' juusho1_id supplies the text placed before juusho2. Rows come back in code order.
            Return FillTable(table,
                "select k.id, k.kaisha_code, k.kaisha_mei, k.tel, concat(coalesce(p.value, ''), coalesce(k.juusho2, '')) as juusho2, k.current_flg " &
                "from m_kaisha_code k " &
                "left join item p on p.id = 24 and p.sub_id = k.juusho1_id " &
                "where k.sakujo_flg = 0 and k.kaisha_code like @code and coalesce(k.kaisha_mei, '') like @name " &
                "and coalesce(k.kaisha_mei_kana, '') like @kana and coalesce(k.tel, '') like @tel and k.current_flg = @current " &
                "order by k.kaisha_code",
                Param("@code", code), Param("@name", name), Param("@kana", kana), Param("@tel", tel), Param("@current", current))
        End Function

    End Class

End Namespace
