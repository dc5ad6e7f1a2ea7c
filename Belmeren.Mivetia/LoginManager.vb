Imports System.Reflection
Imports System.Text
Imports System.Windows
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

''' <summary>
''' ログインマネージャー: checks the division, user ID and password against m_operator and fills
''' OperatorInfo for the signed-in operator.
''' </summary>
Public NotInheritable Class LoginManager

    ''' <summary>区分（部署コード）</summary>
    Public Property Division As String

    ''' <summary>ユーザーID</summary>
    Public Property UserId As String

    ''' <summary>パスワード</summary>
    Public Property Password As String

    ''' <summary>ログインしたオペレータの情報</summary>
    Public Property OperatorInfo As New OperatorInfo()

    ''' <summary>最後のログインが失敗した理由</summary>
    Public ReadOnly Property ErrorMessage As String

    ''' <summary>
    ''' ログインします。失敗したときは理由を表示して False を返します。
    ''' </summary>
    Public Function Login() As Boolean
        ' Authenticate does the lookup and sets ErrorMessage. Login only adds the message box, so
        ' a caller that wants no dialog can call Authenticate and read ErrorMessage itself.
        If Authenticate() Then Return True
        MessageBox.Show(ErrorMessage, "ログイン", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        Return False
    End Function

    ''' <summary>
    ''' 区分・ユーザーID・パスワードを照合し、一致すれば OperatorInfo に設定します。
    ''' </summary>
    Public Function Authenticate() As Boolean
        ' Cleared first, so a message left by an earlier failed attempt does not stay after a
        ' later success.
        _ErrorMessage = Nothing

        Dim sql As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("	o.id, o.division_id, d.division_mei, d.prefix_name, o.authority_id, ")
        sql.AppendLine("	o.operator_code, o.operator_mei, o.operator_mei_kana, o.login_id, o.password, ")
        sql.AppendLine("	o.map_login_id, o.map_password, coalesce(m.mac_address, '') as mac_address, ")
        sql.AppendLine("	o.group_id, o.authorities, o.menu_id ")
        sql.AppendLine("from m_operator o ")
        sql.AppendLine("	inner join m_division d on d.id = o.division_id ")
        ' Left join, so an operator with no d_mac row is still found. The coalesce in the select
        ' turns that missing mac_address into an empty string.
        sql.AppendLine("	left join d_mac m on m.operator_id = o.id ")
        sql.AppendLine("where d.division_code = @division ")
        sql.AppendLine("	and o.login_id = @login_id ")
        ' Only rows with sakujo_flg 0 qualify. The password is not part of the where clause; it is
        ' checked in code after the rows are read.
        sql.AppendLine("	and o.sakujo_flg = 0 ")

        Dim table As DataTable
        Using command As New MySqlCommand(sql.ToString())
            ' Nothing in Division or UserId is sent as an empty string, so neither parameter is
            ' ever a null value.
            command.Parameters.AddWithValue("@division", If(Division, ""))
            command.Parameters.AddWithValue("@login_id", If(UserId, ""))
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                table = db.GetDataTable(command)
            End Using
        End Using

        ' The password is compared here, case-sensitively, whatever the column's collation.
        Dim row = table.Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) String.Equals(r("password").ToString(), Password, StringComparison.Ordinal))
        ' Reached when no row matches the division and login ID, or when no matching row has
        ' exactly this password. Both cases give the same message.
        If row Is Nothing Then
            _ErrorMessage = "区分、ユーザーIDまたはパスワードが正しくありません。"
            Return False
        End If

        ' If the left join returns several rows for one operator, the first with a matching
        ' password is used. The Password property is stored as typed; it equals the column value
        ' by the ordinal compare. The int authority_id is cast to Authority, and the last argument
        ' is always a new empty list.
        OperatorInfo.SetData(row.ToInt32("id"), row.ToInt32("division_id"), row("division_mei").ToString(),
                             row("prefix_name").ToString(), CType(row.ToInt32("authority_id"), Authority),
                             row("operator_code").ToString(), row("operator_mei").ToString(),
                             row("operator_mei_kana").ToString(), row("login_id").ToString(), Password,
                             row("map_login_id").ToString(), row("map_password").ToString(),
                             row("mac_address").ToString(), row.ToInt32("group_id"), row.ToInt32("authorities"),
                             row.ToInt32("menu_id"), New List(Of Integer)())
        Return True
    End Function

End Class
