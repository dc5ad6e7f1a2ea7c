Imports MySql.Data.MySqlClient

''' <summary>
''' 待機場所登録のデータセット: 待機場所マスター (m_rider_standby) と登録・更新の情報です。
''' </summary>
Public Class RiderStandByEditData
    Inherits DataSet

    Public Sub New()
        MyBase.New("RiderStandByEditData")
        ' The table is created once and registered in Tables, so the m_rider_standby property and
        ' the data set's table collection refer to the same table.
        m_rider_standby = New m_rider_standbyDataTable()
        Tables.Add(m_rider_standby)
    End Sub

    ''' <summary>待機場所</summary>
    Public ReadOnly Property m_rider_standby As m_rider_standbyDataTable

    ''' <summary>待機場所の表</summary>
    Public Class m_rider_standbyDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("m_rider_standby")
            ' These column names match the columns the adapter's select returns. regist_op_name
            ' and update_op_name hold operator names that come from the join.
            Columns.Add("id", GetType(Integer))
            Columns.Add("standby_locate", GetType(String))
            Columns.Add("order_no", GetType(Integer))
            Columns.Add("regist_date", GetType(DateTime))
            Columns.Add("regist_operator_id", GetType(Integer))
            Columns.Add("regist_op_name", GetType(String))
            Columns.Add("update_date", GetType(DateTime))
            Columns.Add("update_operator_id", GetType(Integer))
            Columns.Add("update_op_name", GetType(String))
        End Sub

        Protected Overrides Function GetRowType() As Type
            ' Together with NewRowFromBuilder, this makes the table create m_rider_standbyRow for
            ' every new row, so rows taken from it can be cast to that type.
            Return GetType(m_rider_standbyRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New m_rider_standbyRow(builder)
        End Function

    End Class

    ''' <summary>待機場所の行</summary>
    Public Class m_rider_standbyRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property standby_locate As String
            Get
                ' Convert.ToString turns a DBNull value into an empty string, so a NULL name reads
                ' as "".
                Return Convert.ToString(Me("standby_locate"))
            End Get
        End Property

        ''' <summary>表示順。NULL は 0 です。</summary>
        Public ReadOnly Property order_no As Integer
            Get
                ' For example, a row with a NULL order_no reads 0 here, while Fill's sort still
                ' sees the stored NULL.
                Return If(IsDBNull(Me("order_no")), 0, CInt(Me("order_no")))
            End Get
        End Property

    End Class

End Class

Namespace RiderStandByEditDataTableAdapters

    ''' <summary>待機場所の読み込み、登録、更新、削除を行います。</summary>
    Public Class m_rider_standbyTableAdapter
        Inherits MasterTableAdapter

        ''' <summary>
        ''' The left joins keep a standby place even when its operator ids have no match in
        ''' m_operator; the names are then NULL. Only undeleted rows are selected. The trailing
        ''' space lets callers append an order by clause or an and condition directly.
        ''' </summary>
        Private Const SelectAll As String =
            "select s.id, s.standby_locate, s.order_no, s.regist_date, s.regist_operator_id, r.operator_mei as regist_op_name, " &
            "s.update_date, s.update_operator_id, u.operator_mei as update_op_name " &
            "from m_rider_standby s " &
            "left join m_operator r on r.id = s.regist_operator_id " &
            "left join m_operator u on u.id = s.update_operator_id " &
            "where s.sakujo_flg = 0 "

        ''' <summary>削除されていない待機場所を表示順に読み込みます。</summary>
        Public Function Fill(ByVal table As RiderStandByEditData.m_rider_standbyDataTable) As Integer
            ' Ties on order_no are broken by id, so rows with the same order number come back in a
            ' stable order. MySQL places NULL order numbers first in ascending order.
            Return FillTable(table, SelectAll & "order by s.order_no, s.id")
        End Function

        ''' <summary>ID の待機場所を新しい表で返します。</summary>
        Public Function GetDataBy(ByVal id As Integer) As RiderStandByEditData.m_rider_standbyDataTable
            ' A new table is returned on each call. It is empty when the id does not exist or the
            ' row is marked deleted.
            Dim table As New RiderStandByEditData.m_rider_standbyDataTable()
            FillTable(table, SelectAll & "and s.id = @id", Param("@id", id))
            Return table
        End Function

        ''' <summary>ID が id 以外で、同じ名前の待機場所の件数</summary>
        Public Function ScalarQueryDuplex(ByVal id As Integer, ByVal name As String) As Object
            ' Rows with the given id are excluded, so a record being renamed does not count
            ' itself, and deleted rows do not count either. Zero means no other live record has
            ' the name. The count is returned as the raw scalar.
            Return ExecuteScalar("select count(*) from m_rider_standby where id <> @id and standby_locate = @name and sakujo_flg = 0",
                                 Param("@id", id), Param("@name", name))
        End Function

        ''' <summary>ID の (削除されていない) 待機場所の件数</summary>
        Public Function ScalarQuery(ByVal id As Integer) As Object
            ' Deleted rows are not counted, so 0 means the id is missing or already deleted.
            Return ExecuteScalar("select count(*) from m_rider_standby where id = @id and sakujo_flg = 0", Param("@id", id))
        End Function

        ''' <summary>待機場所を登録します。</summary>
        Public Function InsertQuery(ByVal name As String, ByVal orderNo As Integer?, ByVal operatorId As Integer) As Integer
            ' The registration and update stamps both get the current time and the same operator.
            ' New rows start undeleted.
            Return ExecuteNonQuery(
                "insert into m_rider_standby (standby_locate, order_no, sakujo_flg, regist_date, regist_operator_id, update_date, update_operator_id) " &
                "values (@name, @order_no, 0, now(), @operator_id, now(), @operator_id)",
                Param("@name", name), Param("@order_no", orderNo), Param("@operator_id", operatorId))
        End Function

        ''' <summary>待機場所の名前と表示順を更新します。</summary>
        Public Function UpdateQuery(ByVal name As String, ByVal orderNo As Integer?, ByVal operatorId As Integer, ByVal id As Integer) As Integer
            ' Only the name, the order number and the update stamps change; the registration
            ' stamps stay. The where clause does not check the deleted flag.
            Return ExecuteNonQuery(
                "update m_rider_standby set standby_locate = @name, order_no = @order_no, update_date = now(), update_operator_id = @operator_id where id = @id",
                Param("@name", name), Param("@order_no", orderNo), Param("@operator_id", operatorId), Param("@id", id))
        End Function

        ''' <summary>待機場所に削除の印を付けます。</summary>
        Public Function UpdateDelQuery(ByVal operatorId As Integer, ByVal id As Integer) As Integer
            ' Deleting only sets sakujo_flg. The row stays in the table, but every select in this
            ' adapter filters it out.
            Return ExecuteNonQuery("update m_rider_standby set sakujo_flg = 1, update_date = now(), update_operator_id = @operator_id where id = @id",
                                   Param("@operator_id", operatorId), Param("@id", id))
        End Function

    End Class

End Namespace
