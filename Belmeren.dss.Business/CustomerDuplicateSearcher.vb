' Finds existing customers with sakujo_flg = 0 that may duplicate a given Customer, and returns
' them together in one DataTable. GetCustomers first fetches a zero-row table that carries the
' shared column list, and sets id as its primary key. It then merges in up to three searches: a
' combined match on name, kana, branch, department, prefecture, address prefix and telephone; an
' exact telephone match; and an exact prefecture-plus-address match. Every query builds its select
' list with SetQueryColumns, so all results share one column layout for Merge. All searches run on
' the single connection that GetCustomers opens and disposes.
Option Strict On
Imports System.Reflection
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

''' <summary>
''' 顧客情報の重複を調査するクラス
''' </summary>
''' <remarks>
''' 重複確認時の「完全一致などの表示」はここで指定している。
''' </remarks>
Public NotInheritable Class CustomerDuplicateSearcher

    ''' <summary>
    ''' This customer supplies every query parameter. It is set once in the constructor, which
    ''' rejects Nothing.
    ''' </summary>
    Private ReadOnly _customer As Customer

    Public Sub New(customer As Customer)
        If customer Is Nothing Then Throw New ArgumentNullException("customer", "パラメーターにヌルの参照が渡されました。")

        Me._customer = customer
    End Sub

    Public Function GetCustomers() As DataTable
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Dim dt = db.GetDataTable(SelectNoneQuery())
            ' Because id is the primary key, Merge updates a row that is already present instead
            ' of adding a copy. A customer found by several searches therefore appears once.
            dt.PrimaryKey = New DataColumn() {dt.Columns("id")}

            ' An empty customer gets back only the zero-row schema table, and no search is run.
            If Me._customer.IsEmpty Then Return dt

            'パラメータに合致するデータがあれば追加
            SearchInfo(db, dt)

            '電話番号
            If Not String.IsNullOrEmpty(Me._customer.Telephone) Then
                ' This search runs only when a telephone is given. The query also guards against
                ' an empty value on the SQL side with @tel != ''.
                Dim tel = db.GetDataTable(SelectTelephoneQuery())
                If tel.AsEnumerable.Any Then
                    dt.Merge(tel)
                End If
            End If

            '住所(住所１、住所２)
            If Not String.IsNullOrEmpty(Me._customer.Address) Then
                ' This search runs only with a non-empty address, which must match in full
                ' together with the prefecture id.
                Dim address = db.GetDataTable(SelectAddressQuery())
                If address.AsEnumerable.Any Then
                    dt.Merge(address)
                End If
            End If

            Return dt
        End Using

    End Function

    ''' <summary>
    ''' The combined search runs only when name, kana and address are all filled in. Telephone,
    ''' branch and department are not checked here and go into the query as they are.
    ''' </summary>
    Private Sub SearchInfo(db As MySqlFacade, dt As DataTable)
        If Not String.IsNullOrEmpty(Me._customer.Name) AndAlso
           Not String.IsNullOrEmpty(Me._customer.Kana) AndAlso
           Not String.IsNullOrEmpty(Me._customer.Address) Then

            Dim info = db.GetDataTable(SelectInfoQuery())
            If info.AsEnumerable.Any Then
                dt.Merge(info)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Appends the select list used by every query in this class, so all searches return identical
    ''' columns for Merge. The tel column gathers every distinct number from m_kokyaku_tel with
    ''' group_concat and replaces the commas with CHAR(13), so each number sits on its own line.
    ''' account_mei and account_person come from the m_kokyaku row referenced by account_id.
    ''' Nullable codes and the payment label fall back to ''.
    ''' </summary>
    Private Sub SetQueryColumns(ByVal sql As StringBuilder)
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("    MK.id, ")
        sql.AppendLine("    MK.account_id, ")
        sql.AppendLine("    coalesce(MK.kokyaku_code, '') as kokyaku_code, ")
        sql.AppendLine("    coalesce(MK.kaisha_code, '') as kaisha_code, ")
        sql.AppendLine("    MK.kokyaku_mei, ")
        sql.AppendLine("    MK.kokyaku_mei_kana, ")
        sql.AppendLine("    coalesce(MK.yuubin_bangou, '') as yuubin_bangou, ")
        ' juusho1 is the value of the item row with id 24 whose sub_id equals the customer's
        ' juusho1_id.
        sql.AppendLine("    KEN.value as juusho1, ")
        ' M-792 【住所を2行対応】一覧の住所を1行にする
        sql.AppendLine("    MK.juusho2 as juusho, ")
        sql.AppendLine("    MK.shiten_mei, ")
        sql.AppendLine("    MK.busho_mei, ")
        sql.AppendLine("    MK.tantousha_mei as tantousha_mei, ")
        sql.AppendLine("    REPLACE( convert(group_concat(distinct TEL.tel), CHAR), ',' ,CHAR(13) ) as tel, ")
        sql.AppendLine("    coalesce( PAY.value, '' ) as pay_type, ")
        sql.AppendLine("    coalesce( MKA.kokyaku_mei, '' ) as account_mei, ")
        sql.AppendLine("    coalesce( MKA.tantousha_mei, '' ) as account_person ")
    End Sub

    ''' <summary>
    ''' 住所が完全一致する顧客を検索
    ''' </summary>
    Private Function SelectAddressQuery() As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("-- 住所が完全一致する顧客を検索 ")
        Me.SetQueryColumns(sql)
        sql.AppendLine("from ")
        sql.AppendLine("    m_kokyaku MK ")
        sql.AppendLine("    inner join item KEN ")
        ' These filters sit in the inner join condition. Customers with another juusho1_id,
        ' another juusho2 or a non-zero sakujo_flg are therefore dropped from the result.
        sql.AppendLine("        on  KEN.id = 24 and MK.juusho1_id = KEN.sub_id ")
        sql.AppendLine("        and MK.juusho1_id = @juusho1 ")
        sql.AppendLine("        and MK.juusho2 = @juusho2 ")
        sql.AppendLine("        and MK.sakujo_flg = 0 ")
        sql.AppendLine("    left join item PAY ")
        sql.AppendLine("        on PAY.id = 17 and MK.shiharai_houhou_id = PAY.sub_id ")
        sql.AppendLine("    left join m_kokyaku_tel TEL ")
        sql.AppendLine("        on MK.kokyaku_code = TEL.kokyaku_code ")
        sql.AppendLine("    left join m_kokyaku MKA ")
        sql.AppendLine("        on MK.account_id = MKA.id ")
        sql.AppendLine("group by  ")
        sql.AppendLine("    MK.id, ")
        sql.AppendLine("    MK.kokyaku_code, ")
        sql.AppendLine("    MK.kokyaku_mei, ")
        sql.AppendLine("    MK.kokyaku_mei_kana, ")
        sql.AppendLine("    MK.shiten_mei, ")
        sql.AppendLine("    MK.busho_mei, ")
        sql.AppendLine("    juusho, ")
        sql.AppendLine("    MK.tantousha_mei ")

        Dim cmd As New MySqlCommand(sql.ToString)
        ' The prefecture id and the full address are bound as parameters, not spliced into the SQL
        ' text.
        cmd.Parameters.AddWithValue("@juusho1", Me._customer.PrefectureId)
        cmd.Parameters.AddWithValue("@juusho2", Me._customer.Address)

        Return cmd
    End Function

    Private Function SelectInfoQuery() As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("-- 都道府県・住所(先頭3文字)・顧客名・電話番号(先頭八文字が部分一致)・カナ・支店・部署と一致する顧客を検索 ")
        Me.SetQueryColumns(sql)
        sql.AppendLine("from ")
        sql.AppendLine("    m_kokyaku MK ")
        sql.AppendLine("    inner join item KEN ")
        sql.AppendLine("        on  KEN.id = 24 and MK.juusho1_id = KEN.sub_id ")
        sql.AppendLine("        and MK.juusho1_id = @juusho1 ")
        ' Only addresses of 3 or more characters add the prefix condition on juusho2; shorter
        ' addresses are matched on prefecture alone.
        If Me._customer.Address.Length >= 3 Then
            sql.AppendLine("        and MK.juusho2 LIKE concat( @juusho2, '%' ) ")
        End If
        sql.AppendLine("        and MK.kokyaku_mei = @name ")
        sql.AppendLine("        and MK.kokyaku_mei_kana = @kana ")
        sql.AppendLine("        and MK.shiten_mei = @shiten_mei ")
        sql.AppendLine("        and MK.busho_mei = @busho_mei ")
        sql.AppendLine("        and MK.sakujo_flg = 0 ")
        ' This inner join to m_kokyaku_tel filters on the entered number. The later left join TEL
        ' still gathers all of the customer's numbers for the tel column.
        sql.AppendLine("    inner join m_kokyaku_tel KT ")
        sql.AppendLine("        on  MK.kokyaku_code = KT.kokyaku_code ")
        ' With 8 or more characters, the first 8 are matched anywhere inside a stored number. For
        ' example, '0312345678' binds '03123456' and matches any stored number containing it. A
        ' shorter entry such as '1234' must equal a stored number exactly. The same length test
        ' picks the bound value below, which keeps the SQL and the binding in step.
        If Me._customer.Telephone.Length >= 8 Then
            sql.AppendLine("        and KT.tel LIKE concat('%', @tel, '%') ")
        Else
            sql.AppendLine("        and KT.tel = @tel ")
        End If
        sql.AppendLine("    left join item PAY ")
        sql.AppendLine("        on PAY.id = 17 and MK.shiharai_houhou_id = PAY.sub_id ")
        sql.AppendLine("    left join m_kokyaku_tel TEL ")
        sql.AppendLine("        on MK.kokyaku_code = TEL.kokyaku_code ")
        sql.AppendLine("    left join m_kokyaku MKA ")
        sql.AppendLine("        on MK.account_id = MKA.id ")
        sql.AppendLine("group by ")
        sql.AppendLine("    MK.id, ")
        sql.AppendLine("    MK.kokyaku_code, ")
        sql.AppendLine("    MK.kokyaku_mei, ")
        sql.AppendLine("    MK.kokyaku_mei_kana, ")
        sql.AppendLine("    MK.shiten_mei, ")
        sql.AppendLine("    MK.busho_mei, ")
        sql.AppendLine("    juusho, ")
        sql.AppendLine("    MK.tantousha_mei; ")
        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@juusho1", Me._customer.PrefectureId)
        ' @juusho2 is bound only when the SQL above references it. For example, the address
        ' 'abcdef' binds 'abc', which matches juusho2 values that start with 'abc'.
        If Me._customer.Address.Length >= 3 Then
            cmd.Parameters.AddWithValue("@juusho2", Me._customer.Address.Substring(0, 3))
        End If
        cmd.Parameters.AddWithValue("@name", Me._customer.Name)
        cmd.Parameters.AddWithValue("@kana", Me._customer.Kana)
        Dim tel As String
        If Me._customer.Telephone.Length >= 8 Then
            tel = Me._customer.Telephone.Substring(0, 8)
        Else
            tel = Me._customer.Telephone
        End If
        cmd.Parameters.AddWithValue("@tel", tel)
        cmd.Parameters.AddWithValue("@shiten_mei", Me._customer.Branch)
        cmd.Parameters.AddWithValue("@busho_mei", Me._customer.Post)

        Return cmd
    End Function

    ''' <summary>
    ''' GetCustomers depends on this empty result to set its primary key and to receive the other
    ''' searches through Merge before any row exists.
    ''' </summary>
    Private Function SelectNoneQuery() As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("-- 0件の顧客を検索（スキーマだけ取得） ")
        Me.SetQueryColumns(sql)
        sql.AppendLine("from ")
        sql.AppendLine("    m_kokyaku MK ")
        sql.AppendLine("    inner join item KEN ")
        sql.AppendLine("        on  KEN.id = 24 and MK.juusho1_id = KEN.sub_id ")
        sql.AppendLine("        and MK.juusho1_id = 9999 -- 存在しない都道府県番号 ")
        sql.AppendLine("        and MK.sakujo_flg = 0 ")
        sql.AppendLine("    inner join m_kokyaku_tel TEL ")
        sql.AppendLine("        on MK.kokyaku_code = TEL.kokyaku_code ")
        sql.AppendLine("    left join item PAY ")
        sql.AppendLine("        on PAY.id = 17 and MK.shiharai_houhou_id = PAY.sub_id ")
        sql.AppendLine("    left join m_kokyaku MKA ")
        sql.AppendLine("        on MK.account_id = MKA.id ")
        sql.AppendLine("group by  ")
        sql.AppendLine("    MK.id, ")
        sql.AppendLine("    MK.kokyaku_code, ")
        sql.AppendLine("    MK.kokyaku_mei, ")
        sql.AppendLine("    MK.kokyaku_mei_kana, ")
        sql.AppendLine("    MK.shiten_mei, ")
        sql.AppendLine("    MK.busho_mei, ")
        sql.AppendLine("    juusho, ")
        sql.AppendLine("    MK.tantousha_mei ")
        Dim cmd As New MySqlCommand(sql.ToString)

        Return cmd
    End Function

    Private Function SelectTelephoneQuery() As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("-- 電話番号が完全一致する顧客を検索 ")
        Me.SetQueryColumns(sql)
        sql.AppendLine("from ")
        sql.AppendLine("    m_kokyaku MK ")
        sql.AppendLine("    inner join item KEN ")
        sql.AppendLine("        on  KEN.id = 24 and MK.juusho1_id = KEN.sub_id ")
        sql.AppendLine("        and MK.sakujo_flg = 0 ")
        sql.AppendLine("    inner join m_kokyaku_tel KT ")
        sql.AppendLine("        on  MK.kokyaku_code = KT.kokyaku_code ")
        ' With @tel != '', an empty telephone matches nothing, even if some stored number is
        ' empty.
        sql.AppendLine("        and @tel != '' ")
        sql.AppendLine("        and KT.tel = @tel ")
        sql.AppendLine("    left join item PAY ")
        sql.AppendLine("        on PAY.id = 17 and MK.shiharai_houhou_id = PAY.sub_id ")
        sql.AppendLine("    left join m_kokyaku_tel TEL ")
        sql.AppendLine("        on MK.kokyaku_code = TEL.kokyaku_code ")
        sql.AppendLine("    left join m_kokyaku MKA ")
        sql.AppendLine("        on MK.account_id = MKA.id ")
        sql.AppendLine("group by  ")
        sql.AppendLine("    MK.id, ")
        sql.AppendLine("    MK.kokyaku_code, ")
        sql.AppendLine("    MK.kokyaku_mei, ")
        sql.AppendLine("    MK.kokyaku_mei_kana, ")
        sql.AppendLine("    MK.shiten_mei, ")
        sql.AppendLine("    MK.busho_mei, ")
        sql.AppendLine("    juusho, ")
        sql.AppendLine("    MK.tantousha_mei ")
        Dim cmd As New MySqlCommand(sql.ToString)
        ' The full number is bound here, unlike the 8-character cut that SelectInfoQuery uses.
        cmd.Parameters.AddWithValue("@tel", Me._customer.Telephone)

        Return cmd
    End Function

End Class
