Imports Belmeren.Database
Imports System.ComponentModel
Imports MySql.Data.MySqlClient

''' <summary>
''' マスター画面の型付きデータセットが使うテーブルアダプターの共通部分です。
''' 接続 (既定は設定の接続文字列) を持ち、表への読み込み、値の取得、更新のクエリを実行します。
''' </summary>
Public MustInherit Class MasterTableAdapter
    Inherits Component

    ''' <summary>
    ''' This field stays Nothing until the Connection getter creates it or a caller sets it.
    ''' </summary>
    Private _connection As MySqlConnection

    ''' <summary>読み込む前に表を空にするかどうか</summary>
    <DefaultValue(True)>
    Public Property ClearBeforeFill As Boolean = True

    ''' <summary>クエリを実行する接続</summary>
    <Browsable(False)>
    Public Property Connection As MySqlConnection
        Get
            ' The connection is created on first use from the configured connection string, and
            ' the same instance is reused until Connection is set again.
            If _connection Is Nothing Then
                _connection = New MySqlConnection(ConnectionInfo.ConnectionString)
            End If
            Return _connection
        End Get
        Set(ByVal value As MySqlConnection)
            _connection = value
        End Set
    End Property

    ''' <summary>クエリの結果を表に読み込み、読み込んだ行数を返します。</summary>
    Protected Function FillTable(ByVal table As DataTable, ByVal sql As String, ByVal ParamArray parameters() As MySqlParameter) As Integer
        ' ClearBeforeFill is True by default, so Fill replaces the table's rows. With False, the
        ' new rows are added to the existing ones.
        If ClearBeforeFill Then
            table.Clear()
        End If
        ' The adapter opens the connection itself when it is closed and closes it again
        ' afterwards. The returned count is the number of rows Fill added.
        Using adapter As New MySqlDataAdapter(CreateCommand(sql, parameters))
            Return adapter.Fill(table)
        End Using
    End Function

    ''' <summary>クエリの最初の値を返します。</summary>
    Protected Function ExecuteScalar(ByVal sql As String, ByVal ParamArray parameters() As MySqlParameter) As Object
        Return Execute(Function(command) command.ExecuteScalar(), sql, parameters)
    End Function

    ''' <summary>更新のクエリを実行し、変わった行数を返します。</summary>
    Protected Function ExecuteNonQuery(ByVal sql As String, ByVal ParamArray parameters() As MySqlParameter) As Integer
        ' ExecuteNonQuery's affected-row count comes back boxed from Execute and is unboxed with
        ' CInt.
        Return CInt(Execute(Function(command) command.ExecuteNonQuery(), sql, parameters))
    End Function

    ''' <summary>名前と値からパラメーターを作ります。Nothing はデータベースの NULL になります。</summary>
    Protected Shared Function Param(ByVal name As String, ByVal value As Object) As MySqlParameter
        ' `If(value, DBNull.Value)` turns a Nothing value into a database NULL. Any other value is
        ' passed unchanged.
        Return New MySqlParameter(name, If(value, DBNull.Value))
    End Function

    Private Function Execute(ByVal run As Func(Of MySqlCommand, Object), ByVal sql As String, ByVal parameters() As MySqlParameter) As Object
        Dim command = CreateCommand(sql, parameters)
        ' A connection opened here is closed again; one the caller opened stays open.
        Dim opened = Connection.State <> ConnectionState.Open
        ' Execute opens the connection only if it is not already open. The `opened` flag then
        ' tells the Finally block whether to close it, so a caller's open connection is left open.
        If opened Then
            Connection.Open()
        End If
        Try
            ' The connection is closed in Finally, so it is closed even when the query throws.
            Return run(command)
        Finally
            If opened Then
                Connection.Close()
            End If
        End Try
    End Function

    Private Function CreateCommand(ByVal sql As String, ByVal parameters() As MySqlParameter) As MySqlCommand
        ' Reading Connection here creates the connection when none exists yet, so every command
        ' uses the adapter's shared connection.
        Dim command As New MySqlCommand(sql, Connection)
        ' The caller's parameter objects are added as they are. Param creates a new one each time
        ' it is called.
        command.Parameters.AddRange(parameters)
        Return command
    End Function

End Class
