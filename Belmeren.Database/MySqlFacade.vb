' One open MySQL/MariaDB connection with its current transaction: runs queries and updates for the program.

''' <summary>
''' データベース接続を一つ保持し、クエリの実行・データの取得・更新・トランザクションを受け持つ。
''' </summary>
''' <remarks>
''' <see cref="Create"/> で接続を開き、<see cref="Dispose"/> で閉じる。
''' 実行するコマンドには、この接続と実行中のトランザクションが設定される。
''' </remarks>
Public NotInheritable Class MySqlFacade
    Implements IDisposable

    ''' <summary>
    ''' The one connection for the instance's whole life. Create opens it, and Close or Dispose
    ''' closes it.
    ''' </summary>
    Private ReadOnly _connection As MySqlConnection
    ''' <summary>
    ''' The current transaction, or Nothing. Prepare and PrepareBuilt attach it to every command.
    ''' Commit and Rollback reset it to Nothing, so BeginTransaction can start a new one.
    ''' </summary>
    Private _transaction As MySqlTransaction

    ''' <summary>
    ''' The constructor is private, so instances come only from Create, which passes in a connection
    ''' that is already open.
    ''' </summary>
    Private Sub New(connection As MySqlConnection)
        _connection = connection
    End Sub

    ''' <summary>
    ''' 接続文字列で接続を開いた新しいインスタンスを返す。
    ''' </summary>
    ''' <param name="connectionString">接続文字列。</param>
    Public Shared Function Create(connectionString As String) As MySqlFacade
        ' An empty string is rejected here too, also with ArgumentNullException.
        If String.IsNullOrEmpty(connectionString) Then Throw New ArgumentNullException(NameOf(connectionString))

        ' クエリはユーザー変数 (@sql など) を使うため、常に許可する。
        Dim builder As New MySqlConnectionStringBuilder(connectionString) With {.AllowUserVariables = True}
        Dim connection As New MySqlConnection(builder.ConnectionString)
        Try
            connection.Open()
        Catch
            ' If Open fails, the connection is disposed before the exception is rethrown, because
            ' no facade exists yet that the caller could dispose.
            connection.Dispose()
            Throw
        End Try
        Return New MySqlFacade(connection)
    End Function

#Region " Query "

    ''' <summary>
    ''' SQL文を実行し、結果の表を返す。
    ''' </summary>
    Public Function GetDataTable(commandText As String) As DataTable
        Using command As New MySqlCommand(commandText)
            Return GetDataTable(command)
        End Using
    End Function

    ''' <summary>
    ''' コマンドを実行し、結果の表を返す。
    ''' </summary>
    Public Function GetDataTable(command As MySqlCommand) As DataTable
        Return GetDataTable(command, New DataTable())
    End Function

    ''' <summary>
    ''' コマンドを実行し、結果を指定の表に読み込んで返す。表に定義済みの列はその型と既定値のまま使われる。
    ''' </summary>
    Public Function GetDataTable(command As MySqlCommand, table As DataTable) As DataTable
        ' A Nothing table is replaced by a new one. A table passed in keeps the columns it already
        ' defines.
        If table Is Nothing Then table = New DataTable()
        Prepare(command)
        Using adapter As New MySqlDataAdapter(command)
            ' Fill adds the rows to whatever rows the table already holds. If the table has a
            ' PrimaryKey, incoming rows with a matching key update those rows instead of being
            ' added.
            adapter.Fill(table)
        End Using
        Return table
    End Function

    ''' <summary>
    ''' コマンドを実行し、結果セットごとに表を持つデータセットを返す。
    ''' </summary>
    Public Function GetDataSet(command As MySqlCommand) As DataSet
        Prepare(command)
        Dim result As New DataSet()
        Using adapter As New MySqlDataAdapter(command)
            ' Each result set becomes its own table, which the adapter names Table, Table1 and so
            ' on.
            adapter.Fill(result)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' コマンドを実行し、結果を読むリーダーを返す。リーダーは呼出し元が閉じる。
    ''' </summary>
    Public Function ExecuteReader(command As MySqlCommand) As MySqlDataReader
        Prepare(command)
        Return command.ExecuteReader()
    End Function

    ''' <summary>
    ''' SQL文を実行し、最初の行の最初の列を返す。行がないときは Nothing。
    ''' </summary>
    Public Function ExecuteScalar(commandText As String) As Object
        Using command As New MySqlCommand(commandText)
            Return ExecuteScalar(command)
        End Using
    End Function

    ''' <summary>
    ''' コマンドを実行し、最初の行の最初の列を返す。行がないときは Nothing。
    ''' </summary>
    Public Function ExecuteScalar(command As MySqlCommand) As Object
        Prepare(command)
        ' The result is Nothing when there are no rows and DBNull when the value is SQL NULL.
        Return command.ExecuteScalar()
    End Function

    ''' <summary>
    ''' コマンドを実行し、影響を受けた行数を返す。
    ''' </summary>
    Public Function ExecuteNonQuery(command As MySqlCommand) As Integer
        Prepare(command)
        Return command.ExecuteNonQuery()
    End Function

#End Region

#Region " Update "

    ''' <summary>
    ''' 表の変更 (追加・変更・削除行) をデータベースに書き込み、書き込んだ行数を返す。
    ''' </summary>
    ''' <param name="table">変更を持つ表。</param>
    ''' <param name="selectCommand">表を読み込んだときの SELECT。書込み先の表とキーはここから決まる。</param>
    Public Function UpdateTable(table As DataTable, selectCommand As MySqlCommand) As Integer
        If table Is Nothing Then Throw New ArgumentNullException(NameOf(table))
        ' The command builder and FillSchema read the target table and its keys through this
        ' command, so the command must already have this connection and transaction.
        Prepare(selectCommand)
        Using adapter As New MySqlDataAdapter(selectCommand)
            Using builder As New MySqlCommandBuilder(adapter)
                ' The built commands never go through Prepare, so PrepareBuilt attaches the
                ' connection and transaction to them. The True argument names parameters after the
                ' columns.
                adapter.InsertCommand = PrepareBuilt(builder.GetInsertCommand(True))
                adapter.UpdateCommand = PrepareBuilt(builder.GetUpdateCommand(True))
                adapter.DeleteCommand = PrepareBuilt(builder.GetDeleteCommand(True))
                ' This must run before Update, so that rows switched to Added are written with
                ' INSERT instead of UPDATE.
                SetNewRowsAdded(table, adapter)
                ' Update sends each changed row through the matching command and returns the total
                ' number of rows affected.
                Return adapter.Update(table)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' 読み込んだときにキーが NULL だった変更行 (外部結合で読んだ、書込み先の表にまだない行。例: 顧客の割引で、
    ''' 割引のないパターンの行) を追加行にする。その行の UPDATE はどの行にも当たらないため、INSERT で書き込む。
    ''' キーは表の PrimaryKey、なければ書込み先の表の主キー。
    ''' </summary>
    Private Shared Sub SetNewRowsAdded(table As DataTable, adapter As MySqlDataAdapter)
        Dim changed = table.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState = DataRowState.Modified).ToList()
        If changed.Count = 0 Then Return
        ' Keys come from table.PrimaryKey, or else from the database schema read through
        ' selectCommand. Key columns the table does not hold are dropped. With no keys left, Any
        ' is False and no row changes.
        Dim keys = If(table.PrimaryKey.Length > 0, table.PrimaryKey, adapter.FillSchema(New DataTable(), SchemaType.Source).PrimaryKey).
            Select(Function(c) c.ColumnName).Where(Function(name) table.Columns.Contains(name)).ToList()
        For Each row In changed
            ' Example: a row read by an outer join has a NULL key and is then edited, so it is
            ' Modified. AcceptChanges makes it Unchanged, which SetAdded requires, and SetAdded
            ' marks it for INSERT with its current values.
            If keys.Any(Function(name) IsDBNull(row(name, DataRowVersion.Original))) Then
                row.AcceptChanges()
                row.SetAdded()
            End If
        Next
    End Sub

    ''' <summary>
    ''' <see cref="UpdateTable"/> と同じ。
    ''' </summary>
    Public Function Update(table As DataTable, selectCommand As MySqlCommand) As Integer
        Return UpdateTable(table, selectCommand)
    End Function

#End Region

#Region " Transaction "

    ''' <summary>
    ''' トランザクションを開始する。
    ''' </summary>
    Public Sub BeginTransaction()
        ' RepeatableRead is used when no isolation level is given.
        BeginTransaction(IsolationLevel.RepeatableRead)
    End Sub

    ''' <summary>
    ''' 分離レベルを指定してトランザクションを開始する。
    ''' </summary>
    Public Sub BeginTransaction(isolationLevel As IsolationLevel)
        ' One facade holds at most one transaction, so a second BeginTransaction before Commit or
        ' Rollback throws.
        If _transaction IsNot Nothing Then Throw New InvalidOperationException("トランザクションは既に開始されています。")
        _transaction = _connection.BeginTransaction(isolationLevel)
    End Sub

    ''' <summary>
    ''' トランザクションを確定する。開始していなければ何もしない。
    ''' </summary>
    Public Sub Commit()
        If _transaction Is Nothing Then Return
        Try
            ' If Commit throws, Finally still disposes and clears the transaction before the
            ' exception propagates, so a new transaction can be started afterwards.
            _transaction.Commit()
        Finally
            _transaction.Dispose()
            _transaction = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' トランザクションを取り消す。開始していなければ何もしない (例外処理から呼べるように)。
    ''' </summary>
    Public Sub Rollback()
        If _transaction Is Nothing Then Return
        Try
            ' 接続が切れているときはサーバー側で取り消されるので、ここでは例外にしない。
            If _connection.State = ConnectionState.Open Then _transaction.Rollback()
        Catch ex As MySqlException
        Catch ex As InvalidOperationException
        Finally
            ' The transaction is cleared whether or not the rollback ran or succeeded.
            _transaction.Dispose()
            _transaction = Nothing
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' 接続を閉じる。確定していないトランザクションは取り消される。
    ''' </summary>
    Public Sub Close()
        Try
            ' Rollback swallows MySqlException and InvalidOperationException. Finally still closes
            ' the connection if any other error escapes.
            Rollback()
        Finally
            _connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 接続を閉じて破棄する。確定していないトランザクションは取り消される。
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Rollback()
        Finally
            ' Dispose is used rather than Close, so the connection is released as well as closed.
            _connection.Dispose()
        End Try
    End Sub

    ''' <summary>コマンドにこの接続と実行中のトランザクションを設定する。</summary>
    Private Sub Prepare(command As MySqlCommand)
        If command Is Nothing Then Throw New ArgumentNullException(NameOf(command))
        ' A connection that was closed, for example by Close, is reopened here before a command
        ' runs.
        If _connection.State <> ConnectionState.Open Then _connection.Open()
        command.Connection = _connection
        ' With no transaction open this is Nothing, and the command runs outside any transaction.
        command.Transaction = _transaction
    End Sub

    ''' <summary>
    ''' PrepareBuilt does what Prepare does, but without the null check or the reopen. It is used
    ''' only for commands built inside UpdateTable, after Prepare has already opened the connection.
    ''' </summary>
    Private Function PrepareBuilt(command As MySqlCommand) As MySqlCommand
        command.Connection = _connection
        command.Transaction = _transaction
        Return command
    End Function

End Class
