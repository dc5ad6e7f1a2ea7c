Imports MySql.Data.MySqlClient

''' <summary>
''' 付加料金登録のデータセット: 付加料金マスター (m_ryoukin_fuka) の 1 件と登録・更新の情報です。
''' </summary>
Public Class PriceOtherEditData
    Inherits DataSet

    ''' <summary>
    ''' The constructor creates the one table and adds it to Tables, so the same table object can be
    ''' reached through the m_ryoukin_fuka property and by the name "m_ryoukin_fuka" in Tables.
    ''' </summary>
    Public Sub New()
        MyBase.New("PriceOtherEditData")
        m_ryoukin_fuka = New m_ryoukin_fukaDataTable()
        Tables.Add(m_ryoukin_fuka)
    End Sub

    ''' <summary>付加料金</summary>
    Public ReadOnly Property m_ryoukin_fuka As m_ryoukin_fukaDataTable

    ''' <summary>付加料金の表</summary>
    Public Class m_ryoukin_fukaDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("m_ryoukin_fuka")
            ' These column names are the same as the names and aliases in SelectById's select
            ' list. regist_op_name and update_op_name come from the operator joins, not from
            ' m_ryoukin_fuka itself.
            Columns.Add("id", GetType(Integer))
            Columns.Add("ryoukin_shubetsu_mei", GetType(String))
            Columns.Add("fuka_ryoukin_kubun_id", GetType(Integer))
            Columns.Add("fuka_suuryou_kubun_id", GetType(Integer))
            Columns.Add("unit_name", GetType(String))
            Columns.Add("price", GetType(Decimal))
            Columns.Add("regist_date", GetType(DateTime))
            Columns.Add("regist_op_name", GetType(String))
            Columns.Add("update_date", GetType(DateTime))
            Columns.Add("update_op_name", GetType(String))
        End Sub

        ''' <summary>
        ''' GetRowType and NewRowFromBuilder together make every row this table creates an
        ''' m_ryoukin_fukaRow. Callers can then cast its rows to reach the typed properties below.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(m_ryoukin_fukaRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New m_ryoukin_fukaRow(builder)
        End Function

    End Class

    ''' <summary>付加料金の行</summary>
    Public Class m_ryoukin_fukaRow
        Inherits DataRow

        ''' <summary>
        ''' Friend stops code outside this assembly from constructing rows, so rows come from the
        ''' table through NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property ryoukin_shubetsu_mei As String
            Get
                ' Convert.ToString turns a DBNull value into an empty string, so a null name reads
                ' as "" instead of throwing.
                Return Convert.ToString(Me("ryoukin_shubetsu_mei"))
            End Get
        End Property

        Public ReadOnly Property fuka_ryoukin_kubun_id As Integer
            Get
                ' CInt throws InvalidCastException on DBNull, so this getter needs the column to
                ' hold a value. A null does not read as zero.
                Return CInt(Me("fuka_ryoukin_kubun_id"))
            End Get
        End Property

        Public ReadOnly Property fuka_suuryou_kubun_id As Integer
            Get
                Return CInt(Me("fuka_suuryou_kubun_id"))
            End Get
        End Property

        Public ReadOnly Property unit_name As String
            Get
                ' Like the name, a null unit name reads as "".
                Return Convert.ToString(Me("unit_name"))
            End Get
        End Property

        Public ReadOnly Property price As Decimal
            Get
                ' CDec also throws on DBNull, and reads the value as Decimal to match the column
                ' type.
                Return CDec(Me("price"))
            End Get
        End Property

    End Class

End Class

Namespace PriceOtherEditDataTableAdapters

    ''' <summary>付加料金の読み込み、登録、更新、削除を行います。</summary>
    Public Class m_ryoukin_fukaTableAdapter
        Inherits MasterTableAdapter

        ''' <summary>
        ''' Left joins keep a record even when its operator id has no match in m_operator; the
        ''' operator name is then null. With sakujo_flg = 0, an id marked deleted returns no row.
        ''' </summary>
        Private Const SelectById As String =
            "select f.id, f.ryoukin_shubetsu_mei, f.fuka_ryoukin_kubun_id, f.fuka_suuryou_kubun_id, f.unit_name, f.price, " &
            "f.regist_date, r.operator_mei as regist_op_name, f.update_date, u.operator_mei as update_op_name " &
            "from m_ryoukin_fuka f " &
            "left join m_operator r on r.id = f.regist_operator_id " &
            "left join m_operator u on u.id = f.update_operator_id " &
            "where f.id = @id and f.sakujo_flg = 0"

        ''' <summary>ID の付加料金を表に読み込みます。</summary>
        Public Function FillBy(ByVal table As PriceOtherEditData.m_ryoukin_fukaDataTable, ByVal id As Integer) As Integer
            ' If the id is missing or marked deleted, this query gives the table no row.
            Return FillTable(table, SelectById, Param("@id", id))
        End Function

        ''' <summary>ID の付加料金を新しい表で返します。</summary>
        Public Function GetDataBy(ByVal id As Integer) As PriceOtherEditData.m_ryoukin_fukaDataTable
            ' This runs the same query as FillBy but into a new table. The caller gets an empty
            ' table, not Nothing, when nothing matches, and FillTable's result is discarded.
            Dim table As New PriceOtherEditData.m_ryoukin_fukaDataTable()
            FillTable(table, SelectById, Param("@id", id))
            Return table
        End Function

        ''' <summary>ID が id 以外で、同じ料金種別名の付加料金の件数</summary>
        Public Function ScalarQueryDuplex(ByVal id As Integer, ByVal name As String) As Object
            ' Leaving out the record's own id lets an update keep its unchanged name. Deleted
            ' records are not counted, so their names can be reused. The count is returned as
            ' Object, and MySQL's count(*) is a 64-bit integer.
            Return ExecuteScalar("select count(*) from m_ryoukin_fuka where id <> @id and ryoukin_shubetsu_mei = @name and sakujo_flg = 0",
                                 Param("@id", id), Param("@name", name))
        End Function

        ''' <summary>ID の (削除されていない) 付加料金の件数</summary>
        Public Function ScalarQueryID(ByVal id As Integer) As Object
            ' A nonzero count means the record exists and is not marked deleted.
            Return ExecuteScalar("select count(*) from m_ryoukin_fuka where id = @id and sakujo_flg = 0", Param("@id", id))
        End Function

        ''' <summary>この接続で最後に登録した付加料金の ID</summary>
        Public Function ScalarQueryGetID() As Object
            ' MySQL's last_insert_id() is kept per connection. It gives InsertQuery's new id only
            ' when both calls run on the same connection.
            Return ExecuteScalar("select last_insert_id()")
        End Function

        ''' <summary>付加料金を登録します。</summary>
        Public Function InsertQuery(ByVal name As String, ByVal priceKubunId As String, ByVal amountKubunId As String, ByVal unitName As String, ByVal price As String, ByVal operatorId As Integer) As Integer
            ' The registration and update columns both get now() and the same operator. sakujo_flg
            ' starts at 0, so SelectById and the search can see the new record. The kubun ids and
            ' the price are bound as the strings given.
            Return ExecuteNonQuery(
                "insert into m_ryoukin_fuka (ryoukin_shubetsu_mei, fuka_ryoukin_kubun_id, fuka_suuryou_kubun_id, unit_name, price, sakujo_flg, regist_date, regist_operator_id, update_date, update_operator_id) " &
                "values (@name, @price_kubun_id, @amount_kubun_id, @unit_name, @price, 0, now(), @operator_id, now(), @operator_id)",
                Param("@name", name), Param("@price_kubun_id", priceKubunId), Param("@amount_kubun_id", amountKubunId),
                Param("@unit_name", unitName), Param("@price", price), Param("@operator_id", operatorId))
        End Function

        ''' <summary>付加料金に削除の印を付けます。</summary>
        Public Function UpdateDelQuery(ByVal operatorId As Integer, ByVal id As Integer) As Integer
            ' Deletion is only a mark: the row stays, and the update date and operator record the
            ' change. The where clause does not test sakujo_flg, so a record that is already
            ' deleted gets a new update date.
            Return ExecuteNonQuery("update m_ryoukin_fuka set sakujo_flg = 1, update_date = now(), update_operator_id = @operator_id where id = @id",
                                   Param("@operator_id", operatorId), Param("@id", id))
        End Function

    End Class

End Namespace
